' Programs an R8211 board over the serial port and handles the form's menu, toolbar and settings
' events. InizioTrasmissione reads the processor combo and sets shared fields (FlgTx, Micro,
' DimPack, TimeOutTx, FlgClose, FlgAnnulla), then starts a worker thread. For R8211 that thread
' runs TxProgrammaR8211, which calls CPU reset, R8_Syncro, R8_Erase_Flash, LoadFileS20R8 and
' Termina in that order. It reports progress through LabelStato and leaves its outcome in
' Messaggio, Titolo, FlgOK and FlgClose. FlgAnnulla is polled between and inside steps to cancel.
' Invia_DataOra uses SettingPort, SendString and CalcolaCheck to send a framed date and time
' command.
Imports System.IO.Ports
Imports System.Threading
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class frmTrasmetti
    Inherits KryptonForm

#Region "Tx Programma R8211"

    ''' <summary>
    ''' Runs on the worker thread started by InizioTrasmissione and talks to the UI only through
    ''' shared fields, never through controls.
    ''' </summary>
    Private Sub TxProgrammaR8211()

        ' A cancel is raised as ApplicationException so that the first Catch turns it into the
        ' cancelled message, while any other exception reports its own Message. The steps return
        ' True on cancel, so only the FlgAnnulla check after each step detects it.
        Try

            'Reset alla CPU
            LabelStato = "Reset CPU..."
            Reset_CPU()

            'SINCRONISMO
            If R8_Syncro() = False Then
                ' On this path and the two like it below, the method calls Transmission_Error and
                ' returns without setting Messaggio, Titolo, FlgOK or FlgClose.
                Transmission_Error(ResourcesLang(308))
                Exit Sub
            End If

            'RESET e CANCELLAZIONE APPLICAZIONE
            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(RS.ANNULLATO))

            LabelStato = ResourcesLang(409)
            If Not R8_Erase_Flash() Then
                Transmission_Error(ResourcesLang(415))
                Exit Sub
            End If
            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(RS.ANNULLATO))

            'INVIO APPLICAZIONE
            LabelStato = ResourcesLang(418)

            If Not LoadFileS20R8(NomeFileSys) Then
                Transmission_Error(ResourcesLang(324))
                Exit Sub
            End If
            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(RS.ANNULLATO))


            'FINE PROGRAMMAZIONE SISTEMA
            LabelStato = ResourcesLang(325)
            ' Termina is called on success and in both Catch blocks, so every path that reaches
            ' the end of the Try or a Catch runs it once.
            Termina()

            'FINE PROGRAMMAZIONE SISTEMA
            If Not FlgLoadAppli Then
                Messaggio = ResourcesLang(325)
                Titolo = ResourcesLang(421)
            Else
                Messaggio = String.Empty
                Titolo = String.Empty
            End If

            ' FlgOK and FlgClose are the results read after the thread ends; both Catch blocks set
            ' FlgClose too, with FlgOK False.
            FlgOK = True
            FlgClose = True

        Catch ae As ApplicationException
            Termina()
            Messaggio = ResourcesLang(RS.ANNULLATO)
            Titolo = ResourcesLang(RS.WARNING)
            FlgOK = False
            FlgClose = True

        Catch ex As Exception
            Termina()
            Messaggio = ex.Message
            Titolo = ResourcesLang(RS.ERRORE)
            FlgOK = False
            FlgClose = True

        End Try

    End Sub


    ''' <summary>
    ''' Runs three handshake stages, A, B and C, in that order, then sends the ID block. It returns
    ''' True on success and also on cancel. It returns False (the default value) after
    ''' Transmission_Error when a stage runs out of attempts.
    ''' </summary>
    Private Function R8_Syncro() As Boolean

        LabelStato = ResourcesLang(307)

        ' 32 zero characters are sent before the handshake.
        For i As Integer = 0 To 31
            ComRS232.Write(Convert.ToChar(0))
        Next

        'Syncro ID
        For I1 As Integer = 1 To 11
            If FlgAnnulla Then Return True

            LabelStato = ResourcesLang(307) & ResourcesLang(314) & " Step A : " & I1.ToString

            ' The counter starts at 1 and gives up when it reaches 10, so each stage makes at most
            ' 9 Ker_Command attempts; the upper bound 11 is never reached.
            If I1 >= 10 Then
                Transmission_Error(ResourcesLang(308))
                Exit Function
            End If
            ' The stage ends as soon as the reply contains the expected character, here 176, which
            ' is also passed as Ker_Command's third argument.
            Dim sData As String = Ker_Command(Convert.ToChar(176), True, Convert.ToChar(176))
            If sData.Contains(Convert.ToChar(176)) Then Exit For
        Next

        'Syncro DataStart
        For I1 As Integer = 1 To 11
            If FlgAnnulla Then Return True

            LabelStato = ResourcesLang(307) & ResourcesLang(314) & " Step B :  " & I1.ToString
            If I1 >= 10 Then
                Transmission_Error(ResourcesLang(308))
                Exit Function
            End If
            ' Step B sends character 80 and expects the byte LOAD_LEN (0x80) in the reply, which the
            ' port's ANSI encoding reads as Chr(LOAD_LEN).
            Dim sData As String = Ker_Command(Convert.ToChar(80), True, Chr(LOAD_LEN))
            If sData.Contains(Chr(LOAD_LEN)) Then Exit For
        Next

        Threading.Thread.Sleep(500)

        For I1 As Integer = 1 To 11

            If FlgAnnulla Then Return True
            LabelStato = ResourcesLang(307) & ResourcesLang(314) & " Step C : " & I1.ToString
            If I1 >= 10 Then
                Transmission_Error(ResourcesLang(308))
                Exit Function
            End If
            ' Step C sends 0xFB and expects a NUL character in the reply.
            Dim sData As String = Ker_Command(Convert.ToChar(&HFB), True, Convert.ToChar(0))
            If sData.Contains(Convert.ToChar(0)) Then Exit For
        Next

        ' This sends the address 00FFDF followed by seven bytes of 255, only after all three
        ' stages have passed.
        R8_Id_Send("00FFDF", 255, 255, 255, 255, 255, 255, 255)

        Return True

    End Function

#Region "Invio Byte"

    ''' <summary>
    ''' Addr_R8 must hold at least six hex digits; otherwise Substring or Convert.ToInt32 throws.
    ''' Each value is written as a one-character string, so the byte on the wire depends on the
    ''' port's Encoding.
    ''' </summary>
    Private Sub R8_Id_Send(ByVal Addr_R8 As String, ByVal R8Byte1 As Integer, ByVal R8Byte2 As Integer, ByVal R8Byte3 As Integer, ByVal R8Byte4 As Integer, ByVal R8Byte5 As Integer, ByVal R8Byte6 As Integer, ByVal R8Byte7 As Integer)

        Dim HB1 As String = Addr_R8.Substring(0, 2)
        Dim HB2 As String = Addr_R8.Substring(2, 2)
        Dim HB3 As String = Addr_R8.Substring(4, 2)

        ' Frame layout: header 245, three address bytes from the lowest to the highest, the count
        ' 7, then the seven data bytes. For "00FFDF" the address goes out as DF, FF, 00.
        ComRS232.Write(Convert.ToChar(245))
        ComRS232.Write(Convert.ToChar(Convert.ToInt32(HB3, 16)))
        ComRS232.Write(Convert.ToChar(Convert.ToInt32(HB2, 16)))
        ComRS232.Write(Convert.ToChar(Convert.ToInt32(HB1, 16)))

        ComRS232.Write(Convert.ToChar(7))
        ComRS232.Write(Convert.ToChar(R8Byte1))
        ComRS232.Write(Convert.ToChar(R8Byte2))
        ComRS232.Write(Convert.ToChar(R8Byte3))
        ComRS232.Write(Convert.ToChar(R8Byte4))
        ComRS232.Write(Convert.ToChar(R8Byte5))
        ComRS232.Write(Convert.ToChar(R8Byte6))
        ComRS232.Write(Convert.ToChar(R8Byte7))

    End Sub

#End Region

#Region "Erase"

    ''' <summary>
    ''' Returns True when the board answers with the byte LOAD_LEN, read as Chr(LOAD_LEN), and False
    ''' on timeout or on any exception. It also returns True on cancel, which the caller catches
    ''' through FlgAnnulla.
    ''' </summary>
    Public Function R8_Erase_Flash() As Boolean

        Dim sRX As String = String.Empty
        Dim EraseOK As Boolean = False

        ' Clearing the input first means the reply check sees only bytes that arrive after the
        ' erase command.
        ComRS232.DiscardInBuffer()
        ComRS232.Write(Convert.ToChar(80))

        ' Each round sleeps 200 ms, writes 167 and 208, then waits up to TimeOutTx for the reply.
        ' The loop ends at ERASE_TIME or after 51 rounds, whichever comes first, and EraseOK stays
        ' False in both cases.
        For i = 1 To 51

            Try
                If FlgAnnulla Then R8_Erase_Flash = True : Exit Function
                Threading.Thread.Sleep(200)

                ComRS232.Write(Convert.ToChar(167))
                ComRS232.Write(Convert.ToChar(208))

                ' The two command bytes are still written on the round that reaches ERASE_TIME,
                ' before the loop exits.
                If i >= ERASE_TIME Then
                    EraseOK = False
                    Exit For
                End If
                sRX = AttesaRS232Stringa(Chr(LOAD_LEN), True, TimeOutTx)

                If sRX.Contains(Chr(LOAD_LEN)) Then
                    EraseOK = True
                    Exit For
                Else
                    ' Without the expected byte, the status line shows the round number i followed
                    ' by the localized text.
                    LabelStato = ResourcesLang(410) & " " & i.ToString & " sec."
                End If

            Catch ex As Exception
                R8_Erase_Flash = False
                Exit Function
            End Try

        Next
        
        Return EraseOK

    End Function
    
#End Region

#Region "Status"

    Public Function R8_Status() As String

        Dim sRx As String = String.Empty
        Return sRx

    End Function

#End Region

#Region "Invio File S20 R8"


    ''' <summary>
    ''' Resets the progress counters, loads the file into ElencoByte with CreaListaFromFile, then
    ''' sends it in DimPack-sized packets through Load_Line. It returns False if the file is missing
    ''' or any packet fails, and True on completion or cancel.
    ''' </summary>
    Public Function LoadFileS20R8(ByVal NomeFileTx As String) As Boolean

        ValByteTX = 0
        ValByteTotali = 0

        'CONTROLLO "FILE-PATH"
        If Not FileEsiste(NomeFileTx) Then
            Return False   'ESCE SE IL FILE NON ESISTE
        End If
        ElencoByte = CreaListaFromFile(NomeFileTx)

        ValByteTX = 0
        ' ValByteTotali is the address span, and ValByteTX follows it as the offset of the current
        ' packet from pMinAddr.
        ValByteTotali = pMaxAddr - pMinAddr

        ' Packets start at pMinAddr and step by DimPack up to pMaxAddr - DimPack. For pMinAddr 0,
        ' pMaxAddr 1024 and DimPack 128, i takes the values 0, 128, …, 896: eight packets that
        ' cover bytes 0 to 1023.
        For i = pMinAddr To pMaxAddr - DimPack Step DimPack

            If FlgAnnulla Then Return True

            If Not Load_Line(i, DimPack, False, True) Then
                Return False
            End If

            ValByteTX = (i - pMinAddr)

        Next

        ' Setting ValByteTX to the total marks the progress as complete after the last packet.
        ValByteTX = ValByteTotali


        System.Threading.Thread.Sleep(1000)
        Return True

    End Function

#End Region

#End Region

    ''' <summary>
    ''' Builds a new SerialPort each call and sets it to 8 data bits, one stop bit, no handshake and
    ''' DTR and RTS low. Micro and FlgTx must already be set, because they choose the parity.
    ''' </summary>
    Public Sub SettingPort(ByVal SetBaud As Integer)

        ComRS232 = New SerialPort()

        ' chiude la porta se il canale è occupato.
        If ComRS232.IsOpen Then ComRS232.Close()

        ' The stored setting is a zero-based combo index, so index 0 becomes "COM1" and index 2
        ' becomes "COM3".
        ComRS232.PortName = "COM" & (My.Settings.PortaComPC + 1).ToString
        ComRS232.BaudRate = SetBaud

        ' Even parity is used only for STM processors on the boot path (FlgTx 0); every other case
        ' uses no parity.
        If Micro.Contains("STM") And FlgTx = 0 Then
            ComRS232.Parity = Parity.Even
        Else
            ComRS232.Parity = Parity.None
        End If

        ComRS232.Handshake = Handshake.None
        ComRS232.WriteTimeout = 1000
        ComRS232.DataBits = 8
        ComRS232.StopBits = StopBits.One
        ComRS232.DtrEnable = False
        ComRS232.RtsEnable = False

        ' DatiCOM is a display text such as "COM1 : 19200 , None , 8 , One".
        DatiCOM = ComRS232.PortName & " : " & ComRS232.BaudRate.ToString & " , " & ComRS232.Parity.ToString & " , " & ComRS232.DataBits.ToString & " , " & ComRS232.StopBits.ToString

    End Sub

    'INVIO DATA E ORA AL SISTEMA M91S
    Public Sub Invia_DataOra()


        ' The port is configured and used only if the user answers Yes.
        If MessageBox.Show(ResourcesLang(377), ResourcesLang(54), _
               MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then


            Try

                Dim DatiRX As String
                Dim sCMD As String
                Dim Comando As String
                Dim BAUD As Integer

                ' M91 uses 115200 baud; any other Micro value uses 19200.
                If Micro = "M91" Then
                    BAUD = 115200
                Else
                    BAUD = 19200
                End If


                SettingPort(BAUD)

                sCMD = "00O"

                'giorno
                If System.DateTime.Today.DayOfWeek = DayOfWeek.Sunday Then
                    sCMD = sCMD & 6
                Else
                    sCMD = sCMD & System.DateTime.Today.DayOfWeek - 1
                End If

                'Altri dati
                sCMD = sCMD & System.DateTime.Today.Day.ToString.PadLeft(2, "0")
                ' Day and month are zero-padded to two digits, the year is appended unpadded, and
                ' hour, minute and second follow with two digits each.
                sCMD = sCMD & System.DateTime.Today.Month.ToString.PadLeft(2, "0")
                sCMD = sCMD & System.DateTime.Today.Year

                sCMD = sCMD & System.DateTime.Now.Hour.ToString.PadLeft(2, "0")
                sCMD = sCMD & System.DateTime.Now.Minute.ToString.PadLeft(2, "0")
                sCMD = sCMD & System.DateTime.Now.Second.ToString.PadLeft(2, "0")

                'COMANDO = LINECOSTO & CHECK
                Comando = ASCII_STX & sCMD & CalcolaCheck(sCMD) & ASCII_ETX

                'INVIO COMANDO: DATORA
                DatiRX = SendString(Comando)

                ' Only a reply containing STX, ACK, "06", ETX counts as success; any other reply
                ' shows the failure message.
                If DatiRX.Contains(ASCII_STX & ASCII_ACK & "06" & ASCII_ETX) Then
                    MessageBox.Show(ResourcesLang(375), ResourcesLang(54), _
                                          MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show(ResourcesLang(376), ResourcesLang(54), _
                                          MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If


            Catch ex As Exception
                MessageBox.Show(ex.Message, ResourcesLang(54), _
                                      MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' The port is closed in every case, including after an exception.
                If ComRS232.IsOpen Then ComRS232.Close()
            End Try

        End If

    End Sub


    ''' <summary>
    ''' Opens the port if needed and clears stale input. It then writes sTmp and returns every byte
    ''' received up to and including the first ETX (0x03).
    ''' </summary>
    Public Function SendString(ByVal sTmp As String) As String

        ' apri la porta se non è aperta.
        If Not ComRS232.IsOpen Then ComRS232.Open()

        ComRS232.DiscardInBuffer()
        ComRS232.ReadTimeout = 1000

        ComRS232.Write(sTmp)


        Dim ByteRX As Integer
        Dim sRX As String = String.Empty

        ' ReadByte throws TimeoutException if no byte arrives within the 1 s ReadTimeout, so the
        ' loop ends either at ETX or with an exception raised to the caller.
        Do
            ByteRX = ComRS232.ReadByte
            ' Each byte becomes the character with the same code, with no Encoding applied, so
            ' bytes 0x80 to 0xFF keep their values.
            sRX = sRX & Convert.ToChar(ByteRX)
        Loop Until ByteRX = &H3

        SendString = sRX

    End Function

    ''' <summary>
    ''' The checksum is the sum of the character codes modulo 256, given as two uppercase hex
    ''' digits. For "AB", 65 + 66 = 131 = 0x83, which gives "83". Strings of zero or one character
    ''' return "00".
    ''' </summary>
    Public Function CalcolaCheck(ByVal LineCheck As String) As String

        Dim Tmp As Integer = 0
        Dim CiclaGeneraChek As String

        If LineCheck.Length > 1 Then

            For Ciclo1 As Integer = 0 To LineCheck.Length - 1
                Dim Carattere As Integer = Asc(LineCheck.Substring(Ciclo1, 1))
                Tmp = Tmp + Carattere

            Next

            Tmp = Tmp Mod 256

            CiclaGeneraChek = Convert.ToString(Tmp, 16)
            CiclaGeneraChek = CiclaGeneraChek.PadLeft(2, "0")

            Return CiclaGeneraChek.ToUpper

        Else
            Return "00"
        End If

    End Function


#Region "Tema"

    ''' <summary>
    ''' Sets the check state of all eight theme items exactly as passed, then saves IdTema to the
    ''' settings.
    ''' </summary>
    Private Sub UpdateCollapsedSizing(ByVal FlgOffice2010Blue As Boolean, ByVal FlgOffice2010Silver As Boolean, _
                                      ByVal FlgOffice2010Black As Boolean, ByVal FlgSparkleOrange As Boolean, _
                                      ByVal FlgSparklePurple As Boolean, ByVal FlgSparkleBlue As Boolean, _
                                      ByVal FlgProfessionalSystem As Boolean, ByVal FlgProfessionalOffice2003 As Boolean, _
                                      ByVal IdTema As Integer)

        'Office 2010
        tsmTemaOffice2010Blue.Checked = FlgOffice2010Blue
        tsmTemaOffice2010Silver.Checked = FlgOffice2010Silver
        tsmTemaOffice2010Black.Checked = FlgOffice2010Black

        tsmTemaSparkleOrange.Checked = FlgSparkleOrange
        tsmTemaSparklePurple.Checked = FlgSparklePurple
        tsmTemaSparkleBlue.Checked = FlgSparkleBlue

        tsmTemaProfessionalSystem.Checked = FlgProfessionalSystem
        tsmTemaProfessionalOffice2003.Checked = FlgProfessionalOffice2003

        'Salvo il tema
        My.Settings.Tema = IdTema
        My.Settings.Save()

    End Sub

    ''' <summary>
    ''' Each theme handler acts only when its item is not yet checked. It sets the global palette,
    ''' checks only its own item and saves its index: 0 to 7 in menu order, from Office 2010 Blue to
    ''' Professional Office 2003.
    ''' </summary>
    Private Sub tsmTemaOffice2010Blue_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmTemaOffice2010Blue.Click

        If tsmTemaOffice2010Blue.Checked = False Then
            DLC_Manager.GlobalPaletteMode = PaletteModeManager.Office2010Blue
            UpdateCollapsedSizing(True, False, False, False, False, False, False, False, 0)
            AggiornaStatusStripMain()
        End If


    End Sub

    Private Sub tsmTemaOffice2010Silver_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmTemaOffice2010Silver.Click

        If tsmTemaOffice2010Silver.Checked = False Then
            DLC_Manager.GlobalPaletteMode = PaletteModeManager.Office2010Silver
            UpdateCollapsedSizing(False, True, False, False, False, False, False, False, 1)
            AggiornaStatusStripMain()
        End If

    End Sub

    Private Sub tsmTemaOffice2010Black_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmTemaOffice2010Black.Click

        If tsmTemaOffice2010Black.Checked = False Then
            DLC_Manager.GlobalPaletteMode = PaletteModeManager.Office2010Black
            UpdateCollapsedSizing(False, False, True, False, False, False, False, False, 2)
            AggiornaStatusStripMain()
        End If

    End Sub

    Private Sub tsmTemaSparkleOrange_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmTemaSparkleOrange.Click

        If tsmTemaSparkleOrange.Checked = False Then
            DLC_Manager.GlobalPaletteMode = PaletteModeManager.SparkleOrange
            UpdateCollapsedSizing(False, False, False, True, False, False, False, False, 3)
            AggiornaStatusStripMain()
        End If

    End Sub

    Private Sub tsmTemaSparklePurple_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmTemaSparklePurple.Click

        If tsmTemaSparklePurple.Checked = False Then
            DLC_Manager.GlobalPaletteMode = PaletteModeManager.SparklePurple
            UpdateCollapsedSizing(False, False, False, False, True, False, False, False, 4)
            AggiornaStatusStripMain()
        End If

    End Sub

    Private Sub tsmTemaSparkleBlue_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmTemaSparkleBlue.Click

        If tsmTemaSparkleBlue.Checked = False Then
            DLC_Manager.GlobalPaletteMode = PaletteModeManager.SparkleBlue
            UpdateCollapsedSizing(False, False, False, False, False, True, False, False, 5)
            AggiornaStatusStripMain()
        End If

    End Sub

    Private Sub tsmTemaProfessionalSystem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmTemaProfessionalSystem.Click

        If tsmTemaProfessionalSystem.Checked = False Then
            DLC_Manager.GlobalPaletteMode = PaletteModeManager.ProfessionalSystem
            UpdateCollapsedSizing(False, False, False, False, False, False, True, False, 6)
            AggiornaStatusStripMain()
        End If

    End Sub

    Private Sub tsmTemaProfessionalOffice2003_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmTemaProfessionalOffice2003.Click

        If tsmTemaProfessionalOffice2003.Checked = False Then
            DLC_Manager.GlobalPaletteMode = PaletteModeManager.ProfessionalOffice2003
            UpdateCollapsedSizing(False, False, False, False, False, False, False, True, 7)
            AggiornaStatusStripMain()
        End If

    End Sub


#End Region

    'OPEN
    Private Sub Apri_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmApri.Click, tsbApri.Click

        Dim SelezionaETrova As OpenFileDialog = New OpenFileDialog()

        SelezionaETrova.Title = ResourcesLang(1)
        ' DirectoryApri holds the last full file path, so its directory becomes the starting
        ' folder; when it is empty, no starting folder is set.
        SelezionaETrova.InitialDirectory = If(My.Settings.DirectoryApri = String.Empty, String.Empty, IO.Path.GetDirectoryName(My.Settings.DirectoryApri))

        SelezionaETrova.Filter = "File S19 (*.S19)|*.S19|" & _
                                 "File S20 (*.S20)|*.S20|" & _
                                 ResourcesLang(768) & " (*.S19; *.S20)|*.S19; *.S20"

        ' Filter index 1 shows S19 files, 2 shows S20 files, and 3 shows both. Processors not
        ' listed here get the combined filter.
        Select Case cmbMicroprocessori.Text
            Case "3048", "3334", "3337", "3644", "3672", "3687" : SelezionaETrova.FilterIndex = 1

            Case "STM_100", "STM_200", "STM_300", "STM_400", "STM_700", "2134", "2145B", "2148A", "M91", "R8211" : SelezionaETrova.FilterIndex = 2

            Case Else : SelezionaETrova.FilterIndex = 3
        End Select

        SelezionaETrova.RestoreDirectory = False

        If SelezionaETrova.ShowDialog() = DialogResult.OK Then

            'Leggo il path del file
            My.Settings.DirectoryApri = SelezionaETrova.FileName
            ' The full path of the chosen file is saved and is also used as NomeFileProg and as
            ' the label text.
            My.Settings.Save()

            'Leggo il nome del file di programma
            NomeFileProg = My.Settings.DirectoryApri

            'Carico il nome del file all'interno della label
            lblNomeFile.Text = NomeFileProg
        End If

    End Sub

    'EXIT
    Private Sub Esci_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmEsci.Click, tsbEsci.Click

        End
    End Sub

    'TRASMETTI PROGRAMMA SERIALE
    Public Sub InviaApplicazioneSeriale(ByVal sender As Object, ByVal e As EventArgs) Handles tsmTxProgramma.Click, tsbTxProgramma.Click

        ' Only starts the worker; the result becomes available later through the shared flags.
        InizioTrasmissione()

    End Sub

    Private Sub InizioTrasmissione()

        Try

            ' FlgTx 1 selects the system update for M91 and R8211, and 0 selects the boot update.
            ' SettingPort later reads both FlgTx and Micro.
            If cmbMicroprocessori.Text = "M91" Or cmbMicroprocessori.Text = "R8211" Then
                FlgTx = 1
            Else
                FlgTx = 0
            End If

            'AVVIO TRASMISSIONE
            Micro = cmbMicroprocessori.Text
                        
            'PROTEZIONE STM
            If VERSIONE_PROGRAMMA = 0 Then
                Protezione = cmbProtezioneSTM.SelectedIndex
            Else
                Protezione = cmbProtezioneSTM.SelectedIndex
                ' Outside VERSIONE_PROGRAMMA 0, indices 1 and above are raised by one, so index 0
                ' stays 0, index 1 becomes 2 and index 2 becomes 3.
                If cmbProtezioneSTM.SelectedIndex >= 1 Then
                    Protezione = Protezione + 1
                End If
            End If

            'Delay_STM stm 100
            Delay_STM = "0"

            TimeOutTx = 1000
            ' Both flags are cleared before any thread starts, so an earlier cancel or close does
            ' not affect this run.
            FlgClose = False
            FlgAnnulla = False
            
            'AGGIORNAMENTO DELLE LINGUE
            AggiornaTestiTrasmissione()

            'VALORE DIMENSIONE PACKET
            DimPack = If(Micro = "2134", 32, LOAD_LEN)

            'MI DISABILITO LA GUI
            AbiPulsantiTrasmissione(False)

            ' FlgTx is set above only to 0 or 1.
            Select Case FlgTx

                Case 0  'AGGIORNAMENTO BOOT

                    ' AggiornaBoot returning False ends the method here, after the buttons were
                    ' disabled above.
                    If Not AggiornaBoot() Then Exit Sub

                    lblNomeFile.Text = NomeFileBoot

                    'INIZIO ESECUZIONE ADL FILE S19/S20 DELLA BOOT
                    If cmbMicroprocessori.Text.Contains("STM") Then
                        ThreadTx = New Thread(AddressOf LoadBootARM)
                    Else
                        ThreadTx = New Thread(AddressOf EseguiAggiornaBoot)
                    End If

                    ThreadTx.Start()

                Case 1  'AGGIORNAMENTO SISTEMA

                    If Not AggiornaSistemaOperativo() Then Exit Sub

                    lblNomeFile.Text = NomeFileSys

                    'INIZIO ESECUZIONE ADL FILE S19/S20 DEL SISTEMA
                    If cmbMicroprocessori.Text.Contains("STM") Then

                    ElseIf cmbMicroprocessori.Text = "M91" Then

                        ThreadTx = New Thread(AddressOf TxProgrammaFujitsu)
                        ThreadTx.Start()

                    ElseIf cmbMicroprocessori.Text = "R8211" Then

                        ThreadTx = New Thread(AddressOf TxProgrammaR8211)
                        ThreadTx.Start()


                    Else
                        ThreadTx = New Thread(AddressOf EseguiProceduraTrasmissione)
                        ' EseguiProceduraTrasmissione receives "SYS" as its thread start argument.
                        ThreadTx.Start("SYS")
                    End If


                Case 2  'TRASMISSIONE TESTO CARATTERIALE


                Case 3


            End Select

        Catch ex As Exception
            ' Errors raised while starting are shown here, and the buttons are enabled again.
            MessageBox.Show(ex.Message, ResourcesLang(RS.ERRORE), _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            AbiPulsantiTrasmissione(True)
        End Try

    End Sub


#Region "Menù Edit Lingue"

    Private Sub CambioLingua_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmItaliano.Click, tsmInglese.Click, tsmPolacco.Click, tsmTedesco.Click

        ' Every handled item must carry a Tag that Convert.ToInt32 accepts; this becomes the saved
        ' LinguaPC value.
        Dim sItemSender As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)

        'Deseleziono tutte le impostazioni EDIT
        tsmItaliano.Checked = False
        tsmInglese.Checked = False
        tsmPolacco.Checked = False
        tsmTedesco.Checked = False
        ' Clearing all four items and then checking the sender keeps exactly one language checked.
        sItemSender.Checked = True

        My.Settings.LinguaPC = Convert.ToInt32(sItemSender.Tag)
        My.Settings.Save()

        'AGGIORNAMENTI DELLE LINGUE
        AggiornaLingua(False) 
        AggiornaStatusStripMain()
    End Sub

#End Region

    Private Sub tscPortaComPc_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscPortaComPc.SelectedIndexChanged

        ' The zero-based index is stored, and SettingPort adds 1 to form the COM port name.
        My.Settings.PortaComPC = tscPortaComPc.SelectedIndex
        My.Settings.Save()
        AggiornaStatusStripMain()

    End Sub

    Private Sub tscIcone_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscIcone.SelectedIndexChanged

        My.Settings.Icone = tscIcone.SelectedIndex
        My.Settings.Save()
        AggiornaIcone(tscIcone.SelectedIndex)
        AggiornaStatusStripMain()

    End Sub

    Private Sub tscRitardoM91_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscRitardoM91.SelectedIndexChanged
        My.Settings.RitardoM91 = tscRitardoM91.SelectedIndex
        My.Settings.Save()
        AggiornaStatusStripMain()
    End Sub

    'MANUALE
    Private Sub tsmHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmHelp.Click

        Dim ManualePath As String = WorkDirectory

        ' LinguaPC 0 opens Help_Ita.chm; any other value opens Help_Eng.chm, both from
        ' WorkDirectory.
        If My.Settings.LinguaPC = 0 Then
            ManualePath = ManualePath & "\Help_Ita.chm"
        Else
            ManualePath = ManualePath & "\Help_Eng.chm"
        End If

        Help.ShowHelp(Me, ManualePath, HelpNavigator.AssociateIndex)

    End Sub


End Class
