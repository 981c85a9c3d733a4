Imports System.IO.Ports
Imports System.Threading

''' <summary>
''' Variables and constants shared by the forms: the serial port, the flags and texts a transfer
''' hands back to the window, the edition and the language table.
''' </summary>
Public Module Variabili_Costanti

    ' Edizione del programma: 0 = tutte le 17 schede
    Public Const VERSIONE_PROGRAMMA As Integer = eVersioneProg.DEMOCO
    Public Const USO_INTERNO As Boolean = False

    Public Enum eVersioneProg
        DEMOCO = 0
    End Enum

    Public Enum eLing
        ITALIANO = 0
        INGLESE = 1
    End Enum

    Public Const ASCII_SOH As String = ChrW(1)
    Public Const ASCII_STX As String = ChrW(2)
    Public Const ASCII_ETX As String = ChrW(3)
    Public Const ASCII_ACK As String = ChrW(6)

    Public ComRS232 As SerialPort       ' porta seriale verso la scheda
    Public ThreadTx As Thread           ' thread della trasmissione in corso
    Public WorkDirectory As String      ' cartella del programma
    Public FlgAnnulla As Boolean        ' "Annulla" premuto
    Public FlgOK As Boolean             ' esito della trasmissione
    Public FlgClose As Boolean          ' trasmissione terminata: il timer mostra l'esito
    Public FlgON As Boolean = True      ' polarità delle linee DTR/RTS di reset e boot
    Public Messaggio As String = String.Empty
    Public Titolo As String = String.Empty
    Public Stile As String = "0"        ' 0 info, 1 attenzione, 2 errore (frmMessage)

    ''' <summary>Ids of the language table that the code names.</summary>
    Public Enum RS
        ERRORE = 112
        WARNING = 191
        ANNULLATO = 316
        BT_Trasmissione = 500
        MICROPROCESSORE
        FILE
        BYTETOTAL
        BYTETX
        STopMandataProg
        STATO
        ESCI
        NOSYNC
        MICROREADY
        C_FILEBOOTPROGR
        ERR_F_TRX
        C_BOOT
        C_BOOTERR
        ERASES21PROGR
        ERASES21PROGR_ERRORE
        ERASES21PROGR_ATTESA
        NODUPLOADCONDITION
        NOHEXDWLCONDITION
        C_FILEPROGR
        ERRORESEND
        C_PROGOK
        PROGEND
        PLCFIND
        SEARCH
        S2ERR
        S2ERR2
    End Enum

    Private Testi As Dictionary(Of Integer, String())

    ''' <summary>
    ''' The text of Id in the language of My.Settings.LinguaPC, from Lingua.txt beside the program:
    ''' one row per id, "id|name|Italian|English".
    ''' </summary>
    Public Function ResourcesLang(ByVal Id As Integer) As String
        If Testi Is Nothing Then
            Dim Tabella As New Dictionary(Of Integer, String())
            For Each Riga As String In IO.File.ReadAllLines(IO.Path.Combine(My.Application.Info.DirectoryPath, "Lingua.txt"), Text.Encoding.UTF8)
                Dim Campi() As String = Riga.Split("|"c)
                If Campi.Length = 4 AndAlso IsNumeric(Campi(0)) Then Tabella(CInt(Campi(0))) = Campi
            Next
            Testi = Tabella
        End If
        If Not Testi.ContainsKey(Id) Then Return "#" & Id.ToString
        Return Testi(Id)(If(My.Settings.LinguaPC = eLing.INGLESE, 3, 2))
    End Function

End Module
