' Downloads a program to a PLC over the serial port and shows its progress on this form.
' TxProgrammaFujitsu runs the steps in a fixed order: reset the CPU, synchronise, send the boot
' loader, initialise it, erase flash, then stream the S2 records of the program file, checking
' FlgAnnulla between steps. The transmission routines report through shared fields such as
' LabelStato, DatiCOM, ValByteTotali, ValByteTX, Messaggio and FlgClose, and TimerTesti copies
' them into the labels and progress bar. Setting FlgClose ends the cycle: the timer shows the
' outcome, re-enables the buttons and, in auto-load mode, ends the program. SendMenu is a separate
' exchange that puts a device into menu mode over the same port.
Option Explicit On
Imports System.Threading

Partial Public Class frmTrasmetti

    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm


    ''' <summary>
    ''' Makes up to three attempts. Each attempt sends "MENU" and waits for ACK, then switches to
    ''' 19200 baud and sends lowercase "menu", waiting for "ok". The loop stops as soon as the
    ''' second reply contains "OK" once upper-cased. The port is opened here and closed before
    ''' returning.
    ''' </summary>
    Public Function SendMenu() As Boolean
        ' viene utilizzata perchè possiamo essere collegati su ComRS232 diverse, ricaviamo il numero della porta dell'ultima
        ' allocazione di memoria, pertanto la procedura che è chiamante di questa funzione,
        ' deve aver destinato quell'indirizzo alla COM che ci interessa

        Dim str As String       'stringa generica
        Dim lrstr As String     'risposta della funzione
        ' Compared against the reply after ToUpper, so the "ok" sent back by the device still
        ' matches.
        Const LRMENU As String = "OK"
        Dim i As Integer
        ' Fixed address prefix placed before the command text. It is also part of the text passed
        ' to CalcolaCheck.
        Dim ind As String = "00"

        ' Chooses the starting baud rate: 0 gives 9600, 2 gives 38400, 3 gives 115200, and any
        ' other value (1 included) gives 19200.
        Select Case My.Settings.RitardoM91
            Case 0
                SettingPort(9600)
            Case 2
                SettingPort(38400)
            Case 3
                SettingPort(115200)
            Case Else
                SettingPort(19200)
        End Select

        ' The port must be configured by SettingPort before it is opened, because Ker_Command uses
        ' it right away.
        ComRS232.Open()

        'è collegato al plc con il cavo per la programmabilità
        'compone la stringa da inviare

        ' comando per passare al modo sconosciuto
        ' all'accensione della período da host

        For i = 1 To 3
            ' The frame is STX, address, command, checksum of address plus command, then ETX.
            str = ASCII_STX & ind & "MENU" & CalcolaCheck(ind & "MENU") & ASCII_ETX
            lrstr = Ker_Command(str, True, ASCII_ACK)
            ' se la risposta contiene ACK
            If lrstr.ToUpper.Contains(ASCII_ACK) Then

                ' The pause after the ACK comes before the baud rate changes.
                Thread.Sleep(500)
                ' After the ACK the second command always goes at 19200, whatever speed was used
                ' for the first.
                ComRS232.BaudRate = 19200  'd'default per la trasmissione

                ' Written to a shared field so that TimerTesti can show the new port settings in
                ' the status bar.
                DatiCOM = ComRS232.PortName & " : " & ComRS232.BaudRate.ToString & " , " & _
                ComRS232.Parity.ToString & " , " & ComRS232.DataBits.ToString & " , " & ComRS232.StopBits.ToString

                ' composizione messaggio
                str = ASCII_STX & "00" & "menu" & CalcolaCheck("00" & "menu") & ASCII_ETX

                ' The lowercase command gets its own checksum, computed over the lowercase text.
                lrstr = Ker_Command(str, True, "ok")

                If lrstr.ToUpper.Contains(LRMENU) Then
                    Exit For
                End If

            End If
        Next
        ' The result is True only when the "ok" reply to "menu" came.
        ComRS232.Close()
        'torna esito della trasmissione
        Return lrstr.ToUpper.Contains(LRMENU)

    End Function

    ''' <summary>
    ''' Aggiorna i testi della form sulle diverse lingue
    ''' </summary>
    Public Sub AggiornaTestiTrasmissione()
        ' Builds the title from the localised caption and the assembly version. Internal demo
        ' builds get a suffix whose language depends on LinguaPC.
        Me.Text = String.Format(ResourcesLang(RS.BT_Trasmissione) & " - Vers. {0}", My.Application.Info.Version.ToString)
        If VERSIONE_PROGRAMMA = eVersioneProg.DEMOCO Then
            If USO_INTERNO Then Me.Text = Text & If(My.Settings.LinguaPC = eLing.ITALIANO, " - SOLO USO INTERNO", " - ONLY INTERNAL USE")
        End If
        ' ----------FINE Intestazione
        Messaggio = String.Empty
        ' Clears the outcome left by a previous run, because TimerTesti shows Messaggio only when
        ' it is not empty.
        Titolo = String.Empty

        ' Resets the counters before the timer starts, so the first tick shows 0 and the old
        ' maximum does not stay on the bar.
        ValByteTotali = 0
        ValByteTX = 0
        ' Starts the polling that copies the shared transmission state into the controls. It stops
        ' only when FlgClose is set or an error occurs.
        TimerTesti.Enabled = True
        lblMicroprocessore.Text = ResourcesLang(RS.MICROPROCESSORE)
        lblFile.Text = ResourcesLang(RS.FILE)
        lblByteTotali.Text = ResourcesLang(RS.BYTETOTAL)
        lblByteTx.Text = ResourcesLang(RS.BYTETX)
        lblProtezioneSTM.Text = ResourcesLang(RS.STopMandataProg)
        lblStato.Text = ResourcesLang(RS.STATO)
        lblPercentuale.Text = "0 %"
        btnAnnulla.Text = ResourcesLang(RS.ESCI)
        ' Resets the bar's value directly. Its maximum is set again on every tick from
        ' ValByteTotali.
        pBar.Value = 0

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Runs on the UI thread and mirrors the shared fields into the controls. When FlgClose is set
    ''' it also reports the result and resets the form.
    ''' </summary>
    Private Sub TimerTesti_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerTesti.Tick
        Try
            tssLabelStato.Text = LabelStato
            tssLabelCOM.Text = DatiCOM

            ' Each label is refreshed right after it is set, so the new value is drawn straight
            ' away.
            lblValByteTotali.Text = ValByteTotali.ToString
            lblValByteTotali.Refresh()

            ' Maximum is set before Value because a ProgressBar rejects a Value above its Maximum.
            ' Producers keep ValByteTX at or below ValByteTotali.
            pBar.Maximum = ValByteTotali
            pBar.Value = ValByteTX

            lblValByteTx.Text = ValByteTX.ToString
            lblValByteTx.Refresh()

            ' Integer division truncates the percentage, e.g. 37 of 200 bytes gives 3700 \ 200 =
            ' 18 %. A zero total shows 0 so that nothing is divided by zero.
            lblPercentuale.Text =
                If(ValByteTotali = 0, "0", (100 * ValByteTX \ ValByteTotali).ToString) + " %"
            pBar.Refresh()
            ' PerformStep moves the bar past Value by its Step. The next tick sets Value again
            ' from ValByteTX.
            pBar.PerformStep()

            StatusStrip.Refresh()

            lblNomeFile.Text = NomeFileProg

            ' FlgClose is set by the transmission routines on success, cancel or error. The timer
            ' is stopped first so that the report runs only once.
            If FlgClose Then
                TimerTesti.Enabled = False
                If Messaggio <> String.Empty Then
                    tssLabelStato.Text = Messaggio
                    ' In auto-load mode the result goes through frmMessage with a style code: 1
                    ' for cancelled, 0 for success and 2 for failure.
                    If FlgAutoLoad Then
                        If Messaggio = ResourcesLang(RS.ANNULLATO) Then
                            Stile = 1
                            frmMessage.ShowDialog()
                        Else
                            Stile = If(FlgOK, 0, 2)
                            frmMessage.ShowDialog()
                        End If
                    Else
                        ' Otherwise a standard message box is shown: a warning for a cancel, and
                        ' Information or Error depending on FlgOK.
                        If Messaggio = ResourcesLang(RS.ANNULLATO) Then
                            MessageBox.Show(Messaggio, Titolo,
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Else
                            MessageBox.Show(Messaggio, Titolo,
                            MessageBoxButtons.OK, If(FlgOK, MessageBoxIcon.Information, MessageBoxIcon.Error))
                        End If
                    End If
                End If
                ' PulsantiTrasmissione(BottoniAbilitati) viene chiamata alla fine della trasmissione.
                ' La form chiamante può abilitare i pulsanti normali.
                AbiPulsantiTrasmissione(True)
                ' Clears the port details so the status bar no longer shows a connection after the
                ' run.
                DatiCOM = String.Empty
                tssLabelCOM.Text = DatiCOM
                ' End stops the whole application, so in auto-load mode nothing runs after the
                ' report.
                If FlgAutoLoad Then End

            End If
        Catch ex1 As Exception
            ' Any failure while updating the controls stops polling, and the form closes once the
            ' message is acknowledged.
            TimerTesti.Enabled = False
            If MessageBox.Show(ex1.Message, ResourcesLang(RS.ERRORE), MessageBoxButtons.OK, MessageBoxIcon.Stop) = DialogResult.OK Then
                Close()
            End If
        End Try

    End Sub

#Region "Trasmissione Programma M200 FUJITSU"

    ''' <summary>
    ''' Each step returns a Boolean. A False result reports a localised error through
    ''' Transmission_Error and leaves the routine. A cancel seen between steps raises
    ''' ApplicationException, so it ends up in the cancel handler.
    ''' </summary>
    Public Sub TxProgrammaFujitsu()
        Dim BoReadyFujitsu() As Byte
        Dim BoReadyBootFujitsu() As Byte
        Try

            ' Loads the boot loader contents into BootArray, which LoadBootFuji later sends.
            BootFileFujitsu()

            LabelStato = "Reset CPU..."
            ' Lo spegnimento Alimentazione prima di chiamare questa procedura
            Reset_CPU()

            ' SyncroFuji returns True on a cancel, so the FlgAnnulla check that follows is what
            ' turns a cancel into the ANNULLATO outcome.
            If Not SyncroFuji() Then
                Transmission_Error(ResourcesLang(RS.NOSYNC))
                Exit Sub
            End If

            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(RS.ANNULLATO))

            LabelStato = ResourcesLang(RS.MICROREADY)
            ' Each of these raw frames is preceded by clearing the input buffer and followed by a
            ' 500 ms pause before the next write.
            BoReadyFujitsu = New Byte() {CByte(Asc(ASCII_SOH)), &H3, &HF4, &HBF, 0, 0, &H1, 0, &HFF}
            ComRS232.DiscardInBuffer()
            ComRS232.Write(BoReadyFujitsu, 0, 9)
            'wait 500ms:    
            Thread.Sleep(500)
            BoReadyBootFujitsu = New Byte() {CByte(Asc(ASCII_SOH)), &H2, &HF4, &HBF, 0, 0, &H4, 0}
            ComRS232.DiscardInBuffer()
            ComRS232.Write(BoReadyBootFujitsu, 0, 8)
            Thread.Sleep(500)

            LabelStato = ResourcesLang(RS.C_FILEBOOTPROGR)

            If Not LoadBootFuji() Then
                Transmission_Error(ResourcesLang(RS.ERR_F_TRX))
                Exit Sub
            End If

            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(RS.ANNULLATO))

            LabelStato = ResourcesLang(RS.C_BOOT)

            If Not BootIniFuji() Then
                Transmission_Error(ResourcesLang(RS.C_BOOTERR))
                Exit Sub
            End If

            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(RS.ANNULLATO))

            LabelStato = ResourcesLang(RS.ERASES21PROGR)
            ' cancellazione flash
            If Not Erase_Flash() Then
                Transmission_Error(ResourcesLang(RS.ERASES21PROGR_ERRORE))
                Exit Sub
            End If  'problema in cancellazione EPROM

            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(RS.ANNULLATO))
            ' The delay comes after the erase step and before the next command is sent.
            System.Threading.Thread.Sleep(DELAY_TIME)

            'Aspetta i dati del file da scaricare (S2xxx.....)
            If Not Ker_Command("n", True, "data").Contains("data") Then
                Transmission_Error(ResourcesLang(RS.NODUPLOADCONDITION))
                Exit Sub
            End If

            ' "n" has to return "data" first. "HEXDWL" then asks for the hex download, and only
            ' after both replies are the S2 records sent.
            If Not Ker_Command("HEXDWL" + vbCr, True, "HEXDWL").Contains("HEXDWL") Then
                Transmission_Error(ResourcesLang(RS.NOHEXDWLCONDITION))
                Exit Sub
            End If

            LabelStato = ResourcesLang(RS.C_FILEPROGR)

            If Not LoadFileS20Fuji() Then
                Transmission_Error(ResourcesLang(RS.ERRORESEND))
                Exit Sub
            End If

            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(RS.ANNULLATO))

            LabelStato = ResourcesLang(RS.C_PROGOK)
            Termina()

            ' When an application load follows, the message is left empty, so TimerTesti closes
            ' without showing a dialog.
            If Not FlgLoadAppli Then
                Messaggio = ResourcesLang(RS.C_PROGOK)
                Titolo = ResourcesLang(RS.PROGEND)
            Else
                Messaggio = String.Empty
                Titolo = String.Empty
            End If

            FlgOK = True
            FlgClose = True
        Catch ex1 As ApplicationException
            Termina()
            Messaggio = ResourcesLang(RS.ANNULLATO)
            Titolo = ResourcesLang(RS.WARNING)
            FlgOK = False
            FlgClose = True
        Catch ex As System.Exception
            Termina()
            Messaggio = ex.Message
            Titolo = ResourcesLang(RS.ERRORE)
            FlgOK = False
            FlgClose = True
        End Try
    End Sub

    ''' <summary>
    ''' Opens the port at 9600 and pulses RTS for ERASE_TIME milliseconds. For "M91" it raises DTR
    ''' at once and waits 10 ms; for other micros it waits 300 ms before raising DTR. The port stays
    ''' open for the steps that follow.
    ''' </summary>
    Sub Reset_CPU()
        SettingPort(9600)
        ComRS232.Open()
        ComRS232.RtsEnable = True
        System.Threading.Thread.Sleep(ERASE_TIME)
        ComRS232.RtsEnable = False
        If Micro = "M91" Then
            ComRS232.DtrEnable = True
            Thread.Sleep(10)
        Else
            Thread.Sleep(300)
            ComRS232.DtrEnable = True
        End If
    End Sub

    ''' <summary>
    ''' Sends "V" until the reply contains "F". After each miss the port is released and the CPU is
    ''' reset. Attempts 1 to 9 are made; at t = 10 the routine reports NOSYNC and returns False, so
    ''' the upper bound of 11 is never reached.
    ''' </summary>
    Function SyncroFuji() As Boolean
        ' Loop per la sincronizzazione :
        ' Invio ad altissima velocità di "V" fino al 
        ' riconoscimento della sincronizzazione ("F")
        LabelStato = ResourcesLang(RS.PLCFIND)

        For t As Integer = 1 To 11
            If FlgAnnulla Then Return True
            LabelStato = ResourcesLang(RS.PLCFIND) & ResourcesLang(RS.SEARCH) & " " & t.ToString

            If t >= 10 Then
                Transmission_Error(ResourcesLang(RS.NOSYNC))
                Return False
            End If

            If Ker_Command("V", True, "F").Contains("F") Then
                Exit For
            Else
                ' The port object is dropped here, and Reset_CPU then opens the port again at 9600
                ' before the next try.
                ComRS232.Close()
                ComRS232 = Nothing
                Reset_CPU()
            End If
        Next

        Return True
    End Function

    Function LoadBootFuji() As Boolean
        ' The loop below runs x from 0 to BOOT_LEN - 1, so exactly BOOT_LEN bytes are sent.
        Const max_rec As Integer = BOOT_LEN - 1
        Dim i As Integer
        Dim j As Integer
        Dim hex As String = String.Empty

        ' Carico il Bootstrap del Controllo
        Dim ARPEFJboot() As Byte = New Byte() {CByte(Asc(ASCII_SOH)), &H3, 0, 0, &H3, 0, 0, &H2B}

        ' These limits and ValByteTotali describe the boot transfer, so the progress bar counts
        ' boot bytes here.
        pMinAddr = 0
        pMaxAddr = BOOT_LEN

        ValByteTotali = BOOT_LEN

        ComRS232.DiscardInBuffer()
        ComRS232.Write(ARPEFJboot, 0, 8)
        Thread.Sleep(DELAY_TIME)

        ' BootArray items are joined into one hex string, two characters per byte. If BOOT_LEN
        ' were 4, the characters at positions 0, 2, 4 and 6 would be read.
        For j = 0 To BootArray.Count - 1
            hex = hex & BootArray.Item(j)
        Next
        Dim x As Integer 'non deve interessare, serve come contatore per la RS232
        i = 0
        x = 0
        Do
            If FlgAnnulla Then Return True
            ' Keeps the progress at or below BOOT_LEN, so TimerTesti never sets Value above
            ' Maximum.
            ValByteTX = If(x >= BOOT_LEN, BOOT_LEN, x)
            ComRS232.DiscardInBuffer()
            ' The header array is reused as a one-byte buffer, so each boot byte is written on its
            ' own.
            ARPEFJboot(0) = Convert.ToByte(hex.Substring(i, 2), 16)
            ComRS232.Write(ARPEFJboot, 0, 1)
            i = i + 2
            x = x + 1
        Loop While x <= max_rec

        ValByteTX = ValByteTotali

        Thread.Sleep(DELAY_TIME)

        Return True

    End Function


    ''' <summary>
    ''' Sends three fixed frames, then moves to 115200 baud. The boot loader must answer "F" to two
    ''' "V" probes, a "&gt;" prompt to "R" and to "i", and "check" to "b". Any missing reply returns
    ''' False.
    ''' </summary>
    Function BootIniFuji() As Boolean
        Dim ARPEFJBuff_1() As Byte
        Dim ARPEFJInit_2() As Byte
        Dim ARPEFJBuff_2() As Byte

        ' Inizializzazione Bootstrap del Controllo (Riconosce comando ">")
        ARPEFJBuff_1 = New Byte() {CByte(Asc(ASCII_SOH)), &H3, &H80, &H6, 0, 0, &H1, 0, 0}
        ComRS232.DiscardInBuffer()
        ComRS232.Write(ARPEFJBuff_1, 0, 9)
        Thread.Sleep(DELAY_TIME)

        ARPEFJBuff_2 = New Byte() {CByte(Asc(ASCII_SOH)), &H3, &H81, &H6, 0, 0, &H1, 0, &HFF}
        ComRS232.DiscardInBuffer()
        ComRS232.Write(ARPEFJBuff_2, 0, 9)
        Thread.Sleep(DELAY_TIME)

        ARPEFJInit_2 = New Byte() {CByte(Asc(ASCII_SOH)), &H3, &HFE, &HFF, 2, 0, &H2, 0, 0, &HD0, &H1, &H4, 0, 0, 3, 0}
        ComRS232.DiscardInBuffer()
        ComRS232.Write(ARPEFJInit_2, 0, 16)
        Thread.Sleep(DELAY_TIME)

        ' Every later exchange in TxProgrammaFujitsu runs at this speed.
        ComRS232.BaudRate = 115200  'd'default per la trasmissione

        DatiCOM = ComRS232.PortName & " : " & ComRS232.BaudRate.ToString & " , " & _
                ComRS232.Parity.ToString & " , " & ComRS232.DataBits.ToString & " , " & ComRS232.StopBits.ToString

        If Not Ker_Command("V", True, "F").Contains("F") Then Return False 'se non risponde esce poiché non ha fatto il bootstrap del controllo
        If Not Ker_Command("V", True, "F").Contains("F") Then Return False 'se non risponde esce poiché non ha fatto il bootstrap del controllo
        If Not Ker_Command("R" + vbCr, True, ">").Contains(">") Then Return False
        If Not Ker_Command("i" + vbCr, True, ">").Contains(">") Then Return False
        If Not Ker_Command("b", True, "check").Contains("check") Then Return False
        Thread.Sleep(1000)

        Return True

    End Function

    ''' <summary>
    ''' Sends "c" and then waits repeatedly for "OK", updating the status with the attempt number.
    ''' It gives up with False when t reaches ERASE_TIME, so ERASE_TIME - 1 waits are made. An
    ''' exception while waiting also returns False, and a cancel returns True.
    ''' </summary>
    Function Erase_Flash() As Boolean

        Dim output As String = String.Empty
        Erase_Flash = False
        ComRS232.DiscardInBuffer()
        ComRS232.Write("c")

        For t As Integer = 1 To ERASE_TIME + 1
            Try
                If FlgAnnulla Then Return True

                If t >= ERASE_TIME Then
                    Erase_Flash = False
                    Exit For
                End If

                output = AttesaRS232Stringa("OK", True, TimeOutTx)

                If output.Contains("OK") Then
                    Erase_Flash = True
                    Exit For
                Else
                    LabelStato = ResourcesLang(RS.ERASES21PROGR_ATTESA) & " " & t.ToString & " sec."
                End If
            Catch ex_1 As Exception
                Return False
            End Try
        Next
    End Function

    Function LoadFileS20Fuji() As Boolean

        Dim DatiS21() As Byte
        ' The whole file is read into memory first, so that its line count can serve as the
        ' progress total.
        Dim fs As New System.IO.StreamReader(NomeFileSys, System.Text.Encoding.UTF8)
        Dim risp As String
        Dim FileArray As New List(Of String)
        Dim pRecord As Integer      'punto record in S2
        Dim j As Integer

        pMinAddr = 0
        pMaxAddr = 0

        'Leggo il file S2 a selezione.
        Do Until fs.EndOfStream
            pMaxAddr = pMaxAddr + 1
            FileArray.Add(fs.ReadLine())
        Loop
        fs.Close()

        ' Progress here counts lines, not bytes, so ValByteTX moves one step per record.
        ValByteTotali = pMaxAddr
        ValByteTX = 0
        For j = 0 To pMaxAddr - 1
            If FlgAnnulla Then Return True
            ValByteTX = j

            ' Only S2 lines are sent; other record types and empty lines are skipped but still
            ' advance the progress.
            If Strings.Left(FileArray.Item(j), 2) = "S2" Then
                'Riempio il Buffer leggendo il data Field.
                ReDim DatiS21(3)
                ' Byte 0 is the record's count field and bytes 1 to 3 are the 24-bit address, all
                ' parsed from hex pairs after the "S2" prefix.
                DatiS21(0) = Convert.ToByte(FileArray.Item(j).Substring(2, 2), 16)

                DatiS21(1) = Convert.ToByte(FileArray.Item(j).Substring(4, 2), 16)
                DatiS21(2) = Convert.ToByte(FileArray.Item(j).Substring(6, 2), 16)
                DatiS21(3) = Convert.ToByte(FileArray.Item(j).Substring(8, 2), 16)

                ' The count covers the 3 address bytes, the data and the checksum, so the loop
                ' copies count - 3 bytes from position 10, checksum included. For a count of 20
                ' (0x14) it runs pRecord 0 to 16 and fills a 21-byte buffer.
                For pRecord = 0 To Convert.ToInt32(FileArray.Item(j).Substring(2, 2), 16) - 4
                    Array.Resize(DatiS21, pRecord + 5)
                    DatiS21(pRecord + 4) = Convert.ToByte(FileArray.Item(j).Substring(10 + (pRecord * 2), 2), 16)
                Next
                ComRS232.DiscardInBuffer()
                ' The record type is sent as text, followed by the binary buffer. Each record must
                ' be acknowledged with ACK before the next is sent.
                ComRS232.Write("S2")

                ComRS232.Write(DatiS21, 0, DatiS21.Count)

                risp = AttesaRS232Stringa(ASCII_ACK, True, TimeOutTx)

                If Not risp.Contains(ASCII_ACK) Then

                    ' This failure sets the outcome fields and FlgClose directly, so the timer
                    ' reports this S2 error.
                    Messaggio = ResourcesLang(RS.S2ERR)
                    Titolo = ResourcesLang(RS.S2ERR2)
                    FlgOK = False
                    FlgClose = True
                    Return False

                End If
            End If
        Next

        ValByteTX = ValByteTotali
        Thread.Sleep(1000)

        Return True
    End Function


#End Region

End Class
