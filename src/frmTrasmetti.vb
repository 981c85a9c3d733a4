<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmTrasmetti
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The designer creates the components container only when the form holds non-visual
        ' components, so it may be Nothing. Managed parts are released only when disposing is
        ' True.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call releases the window handle and the child controls. It runs in both paths
        ' and must stay outside the If.
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmbMicroprocessori As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents tssIcone As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents tssTema As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents ToolTipHelp As System.Windows.Forms.ToolTip
    Friend WithEvents picTrasmetti As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmRitardoM91 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tscRitardoM91 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents lblNo As System.Windows.Forms.Label
    Friend WithEvents cmbProtezioneSTM As ComponentFactory.Krypton.Toolkit.KryptonComboBox

#Region " Costanti generali "

  Private Const MAX_NUM_RETRY As Int32 = 3      ' numero massimo di Programmazioni di un singolo programma

  Private Const ERASE_TIME As Int32 = 50        ' tempo d'attesa dopo Erase N pages ( 250ms ) in stm_step
  ''' <summary>
  ''' 11008 bytes is exactly 86 packets of LOAD_LEN (86 × 128 = 11008), so the boot module splits
  ''' into whole packets with no short tail.
  ''' </summary>
  Private Const BOOT_LEN As Int32 = 11008       ' lunghezza modulo di BOOT da Programmare oppure  11008
  Private Const DELAY_TIME As Int32 = 110       ' tempo d'attesa in ms per Start iniziale trasmissione
  ''' <summary>
  ''' BOOT_LEN, APPLI_LEN and PAGES_LEN are all multiples of this size. Changing it can leave a
  ''' partial last packet in any of them.
  ''' </summary>
  Private Const LOAD_LEN As Int32 = 128         ' dimensione dei pacchetti di programmazione

  ''' <summary>
  ''' 32768 bytes from &amp;H10000 covers &amp;H10000 to &amp;H17FFF, which ends exactly where
  ''' PAGES_START begins.
  ''' </summary>
  Private Const APPLI_LEN As Int32 = 32768       ' lunghezza  della memoria di programma destinata all'applicativo 
  ''' <summary>
  ''' APPLI_START + APPLI_LEN = &amp;H18000 = PAGES_START. If one of these moves, the other must
  ''' move too, or the two areas overlap or leave a gap.
  ''' </summary>
  Private Const APPLI_START As Int32 = &H10000   ' indirizzo iniziale della memoria destinata all'applicativo che va escluso dalla scansione in caso di Trasmissione incrementale

  ''' <summary>
  ''' 32768 bytes is 256 packets of LOAD_LEN (256 × 128).
  ''' </summary>
  Private Const PAGES_LEN As Int32 = 32768       ' lunghezza  della memoria di programma destinata all'applicativo 
  ''' <summary>
  ''' The pages area covers &amp;H18000 to &amp;H1FFFF, directly after the application area.
  ''' </summary>
  Private Const PAGES_START As Int32 = &H18000   ' indirizzo iniziale della memoria destinata all'applicativo che va escluso dalla scansione in caso di Trasmissione incrementale

#End Region
#Region " Costanti Risposte STM32 "

  ''' <summary>
  ''' These are the one-byte replies of the STM32 system bootloader on the serial line. They must
  ''' match the chip exactly and stay distinct from each other.
  ''' </summary>
  Private Const STM_ACK As Int32 = &H79
  Private Const STM_NAK As Int32 = &H1F

#End Region
#Region " Costanti Temporizzatori "

  ''' <summary>
  ''' 2000 ms, so the last message stays on screen for 2 seconds.
  ''' </summary>
  Private Const DELAY_SHOW As Int32 = 2000    '  tempo visualizzazione Messaggio prima di Chiudere Form
  Private Const DELAY_SEND As Int32 = 30      '  tempo ritardo tra invio comandi a STM
  Private Const SMALL_DELAY As Int32 = 4      '  tempo ridotto di ritardo tra invio comandi a STM in modalità DIRECT o comando singolo

#End Region
#Region " Costanti Indirizzi STM32 per definire versione "

  ''' <summary>
  ''' 0x08000000 is the STM32 flash base, so this sits 0x2800 = 10240 bytes into flash.
  ''' </summary>
  Private Const SYSTEM_START_100 As Int32 = &H8002800    ' indirizzo iniziale per Lettura VERSIONE formato SYS Vers. 1.00
  ''' <summary>
  ''' This sits 0x4000 = 16384 bytes into flash, 6144 bytes after the 1.00 address.
  ''' </summary>
  Private Const SYSTEM_START_200 As Int32 = &H8004000

#End Region

#Region " Variabili xpubbliche utilizzate nelle Libreria Trasmetti.DLL "

  ''' <summary>
  ''' A Byte holds 0 to 255. With VB's default overflow checking, incrementing past 255 throws
  ''' OverflowException instead of wrapping.
  ''' </summary>
  Private Cnt_Retry As Byte      ' contatore inizializzazione Connessione per Programmazione STM32
  ' errori riscontrati durante la Trasmissione {Txt} - Programmazione interrotta !!!
  Private VersPc As String       ' descrizione versione software PC
  Private VersDlc As String      ' descrizione versione software DLC
  ' Compila tutti i backup e genera il file .hex di {Txt} - Programmazione interrotta !!!????
  Private MsgCompila As String
  Private TitCompila As String

  ' Variabili private ******************************************************************************
  Private FlgLoadAppli As Boolean ' flag LOAD STM32 Load in corso
  Private FlgTxPages As Boolean   ' flag Trasmissione PAGES in corso
  Private FlgTxPLC As Boolean     ' flag Trasmissione PLC in corso
  ''' <summary>
  ''' The path a transfer takes: 0 the boot update, 1 the system update (M91, R8211).
  ''' </summary>
  Private FlgTx As Int32          ' contatore mesaggi rx
  Private DatiCOM As String       ' dati ricevuti dalla COM
  ' ------------------------------------------------------------------------------------------------
  Private TimeOutTx As Int32      ' tempo attesa risposta
  ' -------------------------------------------------------------------------------
  Private pMinAddr As Int32       ' indirizzo minimo di Memoria
  Private pMaxAddr As Int32       ' indirizzo massimo di Memoria
  Private DimAddr As Int32        ' lunghezza totale di memoria
  Private AddrTmp As Int32        ' variabile temporanea
  Private DimPack As Int32        ' dimensione pacchetto comando trasmissione
  ' Controllo Trasmissione *******************************************************
  Private S8_Count As Int32       '  Conta la lunghezza di programma Scritta
  ' ------------------------------------------------------------------------------------------------
  Private FlgPageCan As Boolean   ' flag trasmissione pagina in corso
  Private FlgAppliCan As Boolean  ' flag trasmissione Applicativo in corso
  ' ------------------------------------------------------------------------------------------------
  Private FileLine As String      ' records contenuto del file .hex
  Private sTmp As String          ' stringa temporanea
  ' ------------------------------------------------------------------------------------------------
  Private NomeFileBoot As String   ' Nome file Estesi Boot
  Private NomeFileSys As String    ' Nome file Estesi System
  Private NomeFileProg As String   ' Nome file Estesi Prog
  Private NomeFilePages As String  ' Nome file Estesi Pages
  ' ------------------------------------------------------------------------------------------------
  ' Gestione file BOOT
  Private BootArray As List(Of String)
  Private ElencoByte As List(Of Byte) ' lista Bytes da inviare ( max 256 )
  ' ------------------------------------------------------------------------------------------------
  Private ValByteTotali As Int32  ' DimAddr totale Valore da Visualizzare
  Private ValByteTX As Int32      ' lunghezza Tx Valore da Visualizzare
  ' ------------------------------------------------------------------------------------------------
  Private LabelStato As String    ' Stato Trasmissione
  ' ------------------------------------------------------------------------------------------------
  Private SelectTx As String      ' Modo Trasmissione

#End Region

#Region " Variabili private "

  ' Parametri Archivio
  Private Micro As String         ' famiglia Microprocessore
  Private Protezione As Integer   ' modalita Read protection
  Private Delay_STM As String     ' modalita Delay Verifica Programmazione

  Private Hex_Base As Int32       ' equale modalita testo
  Private FlgOnLoad As Boolean    ' flag di Load program in corso
  Private ErrorSTM As Int32       ' codice Errore STM
  Private FlgAutoLoad As Boolean  ' flag abilitazione caricamento automatico programma in STM

#End Region

End Class
