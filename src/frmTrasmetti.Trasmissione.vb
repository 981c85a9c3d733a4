' Downloads a program image to a controller over the serial port ComRS232 and reports the outcome
' through shared form fields. EseguiProceduraTrasmissione runs the sequence: it sends a framed
' command, waits for single-byte replies through AttesaRisposta and AttesaRS232Integer, pauses for
' the erase, then streams the file through LoadFileS20 and Load_End. CreaListaFromFile turns S1/S2
' records into a flat byte image filled with 255 and sets pMinAddr and pMaxAddr, which LoadFileS20
' then walks in DimPack steps. Messaggio, Titolo, FlgOK and FlgClose carry the result, LabelStato
' shows progress, ValByteTX/ValByteTotali give counts, and FlgAnnulla is polled between steps to
' stop. Termina closes the port and sets ComRS232 to Nothing, so nothing after it may touch the
' port.
Imports System.IO
Imports System.Threading

Partial Public Class frmTrasmetti
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Sequenza Trasmissione"


    ''' <summary>
    ''' Comando is used as text twice: as the payload of the first framed command and, when it
    ''' equals "SYS", to pick NomeFileSys instead of NomeFileProg. Each failing step calls Termina,
    ''' fills the error fields and sets FlgClose. Cancellation is raised as ApplicationException so
    ''' that the first Catch reports it as a user abort rather than an error.
    ''' </summary>
    Public Sub EseguiProceduraTrasmissione(ByVal Comando As Object)

        Try

            LabelStato = ResourcesLang(315) 'Verifica Connessione in corso...


            SettingPort(19200)

            ComRS232.Open()

            ' The replies are read by the polling loops in AttesaRS232Integer and
            ' AttesaRS232Stringa, which time themselves with TimeOutTx, so this value does not
            ' bound those waits.
            ComRS232.ReadTimeout = 1000

            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(RS.ANNULLATO)) 'Operazione Annullata dall''utente'


            ' Stale input is dropped so the reply scan cannot match a byte left over from earlier
            ' traffic.
            ComRS232.DiscardInBuffer()

            ' ------------------------------------ chip ID ---------------------------------------------------------------
            sTmp = "00" & Comando.ToString
            ' The frame is STX, then "00" plus the command, then CalcolaCheck over that text only,
            ' then ETX; Ker_Command builds the same frame. For Comando "SYS" the checksum covers
            ' "00SYS".
            sTmp = ASCII_STX & sTmp & CalcolaCheck(sTmp) & ASCII_ETX
            ComRS232.Write(sTmp)

            ' controlla se il plc è entrato in Application, se sì aspetta <ACK>
            If Not AttesaRisposta(10, 6, sTmp, True, 315) Then
                ' Reached when byte 6 did not arrive in 10 rounds. In each round after the first,
                ' the frame is resent after the wait.
                Termina()
                Messaggio = ResourcesLang(317) 'Connessione non riuscita!'
                Titolo = ResourcesLang(RS.ERRORE) 'Errore
                FlgOK = False
                FlgClose = True
                Exit Sub
            End If

            ' AttesaRisposta also returns True when FlgAnnulla is set, so this check turns that
            ' case into a cancellation instead of a false success.
            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(RS.ANNULLATO)) 'Operazione Annullata dall''utente'

            LabelStato = "PLC OK !"

            LabelStato = ResourcesLang(318) 'Scambio Identificativo in corso...
            ' The identifier exchange sends a lone STX and waits for byte value 22. The same
            ' single STX is also what AttesaRisposta resends on retry.
            sTmp = ASCII_STX

            ComRS232.DiscardInBuffer()
            ComRS232.Write(sTmp)

            If Not AttesaRisposta(10, 22, sTmp, True, 318) Then
                Termina()
                Messaggio = ResourcesLang(320) 'Errore Scambio Identificativo              ' Scambio Id Fallito
                Titolo = ResourcesLang(RS.ERRORE) 'Errore
                FlgOK = False
                FlgClose = True
                Exit Sub
            End If

            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(RS.ANNULLATO)) 'Operazione Annullata dall''utente'

            LabelStato = ResourcesLang(319) 'Cancellazione Memoria in Corso... 
            ' sTmp still holds the lone STX, so a retry here resends it. DELAY_SEND is the number
            ' of polling rounds allowed for byte 6.
            If Not AttesaRisposta(DELAY_SEND, 6, sTmp, True, 319) Then
                Termina()
                Messaggio = ResourcesLang(405) 'Errore Cancellazione Memoria                   ' Cancellazione Memoria Fallita
                Titolo = ResourcesLang(RS.ERRORE) 'Errore
                FlgOK = False
                FlgClose = True
                Exit Sub
            End If

            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(RS.ANNULLATO)) 'Operazione Annullata dall''utente'

            ' The ERASE_TIME sleep blocks this thread with no FlgAnnulla check, so a cancel
            ' request is only seen inside LoadFileS20 after the pause.
            LabelStato = ResourcesLang(321) 'Attesa Completamento Cancellazione...
            ' attesa Fine Erase
            Thread.Sleep(ERASE_TIME)

            LabelStato = ResourcesLang(322) 'Trasmissione File dati Programma in Corso...

            ' Any command other than "SYS" sends the program file.
            Dim FileTx As String = If(Comando.ToString = "SYS", NomeFileSys, NomeFileProg)
            ' trasmissione file S-record
            If Not LoadFileS20(FileTx) Then
                Termina()
                Messaggio = ResourcesLang(407) 'Errore Trasmissione File                   
                Titolo = ResourcesLang(RS.ERRORE) 'Errore
                FlgOK = False
                FlgClose = True
                Exit Sub
            End If

            ' A failure here is reported with the same message as a failure while sending the file
            ' data.
            If Not Load_End(32) Then
                Termina()
                Messaggio = ResourcesLang(407) 'Errore Trasmissione File                   
                Titolo = ResourcesLang(RS.ERRORE) 'Errore
                FlgOK = False
                FlgClose = True
                Exit Sub
            End If

            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(RS.ANNULLATO)) 'Operazione Annullata dall''utente'

            ' caricamento e esecuzione logica
            If Comando.ToString = "SYS" And FlgLoadAppli Then
                ' Only a "SYS" run with FlgLoadAppli set closes the port and ends with FlgOK True
                ' and empty texts. The Else branch leaves the port open and does not touch FlgOK
                ' or FlgClose.
                LabelStato = ResourcesLang(325) 'Operazione Completata'

                Termina()
                Messaggio = String.Empty
                Titolo = String.Empty
                FlgOK = True
                FlgClose = True
            Else
                Messaggio = ResourcesLang(325) 'Operazione Completata
                Titolo = ResourcesLang(421) 'File Trasmesso

            End If

        Catch ex As ApplicationException

            ' Covers every cancellation raised in this method. AttesaRS232 functions catch their
            ' own cancellation internally, so it does not reach this handler.
            Termina()
            Messaggio = ResourcesLang(RS.ANNULLATO) 'Operazione Annullata dall''utente
            Titolo = ResourcesLang(RS.WARNING) 'ATTENZIONE
            FlgOK = False
            FlgClose = True
        Catch ex As Exception

            ' Any other failure, such as the port failing to open, shows the exception text as the
            ' message.
            Termina()
            Messaggio = ex.Message
            Titolo = ResourcesLang(RS.ERRORE) 'Errore
            FlgOK = False
            FlgClose = True
        End Try


    End Sub

    ''' <summary>
    ''' When the file is missing, fills the error fields and FlgClose, so callers only need to
    ''' return False.
    ''' </summary>
    Private Function FileEsiste(ByVal NomeFile As String) As Boolean

        If Not File.Exists(NomeFile) Then
            Messaggio = ResourcesLang(109) & NomeFile & " " & ResourcesLang(110) 'Il File NON è presente nella cartella di installazione del Programma.

            Titolo = ResourcesLang(111) 'ATTENZIONE
            FlgOK = False
            FlgClose = True
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Opens the port and powers the target through the control lines. It then sends byte 0 once
    ''' per round, up to 10 rounds, and waits for the same byte echoed back. Returns True on the
    ''' echo or on cancellation, and False if the port throws or all rounds pass.
    ''' </summary>
    Private Function Sincronizzazione() As Boolean
        LabelStato = ResourcesLang(307) 'Accensione PLC in corso...

        ' Both lines are lowered before Open so the port opens with DTR and RTS de-asserted.
        ComRS232.DtrEnable = False
        ComRS232.RtsEnable = False
        ComRS232.Open()
        Thread.Sleep(500)

        'RS232_485 -------------------
        ComRS232.RtsEnable = True
        ' RTS and DTR go high together, and after 300 ms only RTS is dropped, leaving DTR high for
        ' the rest of the session.
        ComRS232.DtrEnable = True
        Thread.Sleep(300)
        ComRS232.RtsEnable = False
        ' --------------------------------------

        ComRS232.ReadTimeout = 1000

        Dim Retry As Boolean = False
        ' Counts rounds from 1; the loop condition stops after round 10. The label shows the count
        ' as seconds, though each round waits TimeOutTx milliseconds.
        Dim RetryIndex As Byte = 1

        Do
            Try
                If FlgAnnulla Then Return True

                ComRS232.DiscardInBuffer()  'Elimina eventuali caratteri in entrata
                ComRS232.Write(Chr(0))
                Dim RispTO As String = AttesaRS232Integer(0, True, TimeOutTx)

                ' The reply may be the matched character, the unmatched text, or an exception
                ' message. Testing the first character for code 0 accepts only a real zero byte.
                If RispTO.Length > 0 AndAlso Asc(RispTO.Substring(0, 1)) = 0 Then
                    Retry = True
                    Exit Do
                End If
                LabelStato = ResourcesLang(307) & " " & RetryIndex.ToString & " sec." 'Accensione PLC in corso...

            Catch ex As Exception
                Return False
            End Try

            RetryIndex += 1

        Loop While RetryIndex <= 10

        Return Retry

    End Function


    ''' <summary>
    ''' Sends 0x55 when the port is open and waits up to 5000 ms for byte 0xAA. On cancellation the
    ''' wait returns its message text, so the result is False.
    ''' </summary>
    Private Function Pausa_AA() As Boolean
        LabelStato = ResourcesLang(309)

        If ComRS232.IsOpen Then
            ComRS232.Write(Chr(&H55))     ' <U> - force TinyBoot - Pausa_AA
        End If

        Dim ris As String = AttesaRS232Integer(&HAA, True, 5000)

        If ris.Length > 0 Then
            If Asc(ris.Substring(0, 1)) = &HAA Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Sends the boot image taken from BootArray. It first writes a two-byte big-endian length,
    ''' then sends each byte and waits for its echo; for the last byte it waits for 0xAA instead.
    ''' Example: 300 bytes give 300 \ 256 = 1 and 300 Mod 256 = 44, so 0x01 then 0x2C.
    ''' </summary>
    Private Function Load_Boot() As Boolean

        Dim Ris As String = String.Empty

        LabelStato = ResourcesLang(311)

        ElencoByte = CreaListaBootIni()
        ValByteTX = 0
        ValByteTotali = ElencoByte.Count

        ComRS232.ReadTimeout = DELAY_SHOW

        If ComRS232.IsOpen Then

            ' With the Default encoding, received bytes come back as characters whose Asc value is
            ' the byte in the ANSI code page. The echo comparison relies on this.
            ComRS232.Encoding = System.Text.Encoding.Default

            ComRS232.DiscardInBuffer()  'Elimina eventuali caratteri in entrata
            ComRS232.Write(New Byte() {ElencoByte.Count \ 256}, 0, 1)
            ComRS232.Write(New Byte() {ElencoByte.Count Mod 256}, 0, 1)

            ' Anything the target sends during this pause is dropped by the DiscardInBuffer below,
            ' before the first echo is awaited.
            System.Threading.Thread.Sleep(500)

        End If

        Try
            Dim FlgMore As Boolean = True

            ComRS232.DiscardInBuffer()  'Elimina eventuali caratteri in entrata

            ' Bytes go out through Write(Byte(), ...), as the length bytes do, so they are sent raw,
            ' not through the port Encoding.
            Dim ByteArray() As Byte = ElencoByte.ToArray()

            For i = 0 To ElencoByte.Count - 1

                ' Cancellation returns True, the same as success, and leaves ValByteTX at the
                ' current index.
                If FlgAnnulla Then Return True

                ValByteTX = i

                If ComRS232.IsOpen Then

                    ComRS232.Write(ByteArray, i, 1)

                    ' If last byte, waiting 0xAA 
                    If i = (ElencoByte.Count - 1) Then
                        ' The last byte is confirmed by 0xAA within 3000 ms rather than by its
                        ' echo.
                        Ris = AttesaRS232Stringa(Chr(&HAA), True, 3000)

                        If Ris.Length <= 0 OrElse Not Ris.Contains(Chr(&HAA)) Then
                            FlgMore = False
                        End If
                    Else

                        ' Waiting for Echo Char ...
                        Ris = AttesaRS232Integer(ElencoByte(i), True, TimeOutTx)

                        ' AttesaRS232Integer scans past stray characters, so this fails only if
                        ' the echo never arrived within TimeOutTx.
                        If Ris.Length <= 0 OrElse Not Asc(Ris.Substring(0, 1)) = ElencoByte(i) Then
                            FlgMore = False
                            Exit For
                        End If

                    End If

                End If
            Next

            ' Progress jumps to the total only on success; on failure it stays at the index of the
            ' byte that failed.
            If FlgMore Then ValByteTX = ValByteTotali

            Return FlgMore

        Catch ex As Exception

            LabelStato = ResourcesLang(313)

            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reads the file twice. The first pass counts lines into ValByteTotali for progress; the
    ''' second sends each S1/S2 record as a binary packet and waits up to 1000 ms for byte 6. Lines
    ''' of other types are only counted. No Try is used, so a malformed line throws to the caller.
    ''' </summary>
    Private Function LoadFileS19(ByVal NomeFileTx As String) As Boolean
        Dim RispTO As String

        ValByteTX = 0
        ValByteTotali = 0

        If Not FileEsiste(NomeFileTx) Then Return False

        ElencoByte = CreaListaFromFile(NomeFileTx)

        ValByteTX = 0
        ValByteTotali = 0

        Dim objPrintFile As StreamReader = Nothing
        objPrintFile = New StreamReader(NomeFileTx, System.Text.Encoding.UTF8)

        ' conteggio righe file
        While objPrintFile.EndOfStream = False
            FileLine = objPrintFile.ReadLine()
            ValByteTotali += 1
        End While

        ' ritorno all'inizio file
        objPrintFile.Close()
        objPrintFile = New StreamReader(NomeFileTx, System.Text.Encoding.UTF8)

        While objPrintFile.EndOfStream = False
            FileLine = objPrintFile.ReadLine()

            Dim Dimensione As Integer
            Dim ByteArray(0) As Byte

            ' The record's byte count sizes the packet. It covers address, data and checksum; the
            ' checksum is not sent, and its slot holds the length byte instead.
            Dimensione = Convert.ToInt32(FileLine.Substring(2, 2), 16)

            Array.Resize(ByteArray, Dimensione)

            Select Case FileLine.Substring(0, 2)
                Case "S0"

                Case "S1"

                    ' S1 packet: 2 address bytes, data length (count minus 3), data. Example:
                    ' count 0x13 = 19 gives 2 + 1 + 16 = 19 bytes, with 16 data bytes.
                    ByteArray(0) = Convert.ToInt32(FileLine.Substring(4, 2), 16)
                    ByteArray(1) = Convert.ToInt32(FileLine.Substring(6, 2), 16)
                    ByteArray(2) = Convert.ToInt32(FileLine.Substring(2, 2), 16) - 3

                    For i = 0 To Convert.ToInt32(FileLine.Substring(2, 2), 16) - 4
                        ByteArray(3 + i) = Convert.ToInt32(FileLine.Substring(8 + i * 2, 2), 16)
                    Next

                    If ComRS232.IsOpen Then
                        ComRS232.Write(ByteArray, 0, Dimensione)
                    End If
                    RispTO = AttesaRS232Integer(6, True, 1000)
                    If Not RispTO.Contains(ASCII_ACK) Then
                        objPrintFile.Close()
                        Return False
                    End If


                Case "S2"
                    ' S2 packet: 3 address bytes, data length (count minus 4), data. Example:
                    ' count 0x14 = 20 gives 3 + 1 + 16 = 20 bytes.
                    ByteArray(0) = Convert.ToInt32(FileLine.Substring(4, 2), 16)
                    ByteArray(1) = Convert.ToInt32(FileLine.Substring(6, 2), 16)
                    ByteArray(2) = Convert.ToInt32(FileLine.Substring(8, 2), 16)
                    ByteArray(3) = Convert.ToInt32(FileLine.Substring(2, 2), 16) - 4

                    For i = 0 To Convert.ToInt32(FileLine.Substring(2, 2), 16) - 5
                        ByteArray(4 + i) = Convert.ToInt32(FileLine.Substring(10 + i * 2, 2), 16)
                    Next

                    If ComRS232.IsOpen Then
                        ComRS232.Write(ByteArray, 0, Dimensione)
                    End If
                    RispTO = AttesaRS232Integer(6, True, 1000)
                    If Not RispTO.Contains(ASCII_ACK) Then
                        objPrintFile.Close()
                        Return False
                    End If

                Case "S9"

            End Select

            ValByteTX += 1

        End While

        objPrintFile.Close()

        ValByteTX = ValByteTotali
        Return True

    End Function

    ''' <summary>
    ''' Builds the address image with CreaListaFromFile, then hands it to Load_Line one DimPack
    ''' block at a time, from pMinAddr up to pMaxAddr. Progress is counted in bytes of that address
    ''' span. Cancellation returns True.
    ''' </summary>
    Private Function LoadFileS20(ByVal NomeFileTx As String) As Boolean

        ValByteTX = 0
        ValByteTotali = 0

        If Not FileEsiste(NomeFileTx) Then Return False

        ElencoByte = CreaListaFromFile(NomeFileTx)

        ValByteTX = 0
        ValByteTotali = pMaxAddr - pMinAddr
        Dim Indirizzo As Integer
        ' Example: pMinAddr 0, pMaxAddr 640 and DimPack 128 send blocks at 0, 128, 256, 384 and
        ' 512, covering bytes 0 to 639.
        For Indirizzo = pMinAddr To pMaxAddr - DimPack Step DimPack
            ' program loop stopped
            If FlgAnnulla Then Return True
            If Not Load_Line(Indirizzo, DimPack, False, False) Then Return False
            ValByteTX = Indirizzo - pMinAddr
        Next
        ValByteTX = ValByteTotali
        Return True
    End Function

    ''' <summary>
    ''' Sends a framed "RESET" without checking the reply, waits 500 ms, then closes the port. This
    ''' order is required because Termina sets ComRS232 to Nothing. A non-empty message becomes
    ''' Messaggio; an empty one leaves both texts empty.
    ''' </summary>
    Public Sub Transmission_Error(ByVal Message_Error As String)

        If Message_Error <> String.Empty Then LabelStato = Message_Error
        Ker_Command("RESET", False, ASCII_ACK)
        Thread.Sleep(500)
        Termina()

        If Message_Error <> String.Empty Then
            Messaggio = LabelStato
            Titolo = ResourcesLang(406)
        Else
            Messaggio = String.Empty
            Titolo = String.Empty
        End If

        FlgOK = False
        FlgClose = True

    End Sub

    ''' <summary>
    ''' Each of the Attesa rounds waits up to TimeOutTx ms for byte RispToWait. Returns True on a
    ''' match or when FlgAnnulla is set after a round. Returns False on an exception, or by the
    ''' function's default value once all rounds pass. With FlgRitrasmetti, Comando is resent after
    ''' each failed wait from round 2 on. Example: Attesa 10 gives 10 waits and 9 resends, and the
    ''' last resend is never awaited.
    ''' </summary>
    Private Function AttesaRisposta(ByVal Attesa As Integer, ByVal RispToWait As Integer, ByVal Comando As String, ByVal FlgRitrasmetti As Boolean, ByVal NumMessagge As Integer) As Boolean

        Dim RispTO As String


        For i As Integer = 1 To Attesa
            Try
                RispTO = AttesaRS232Integer(RispToWait, True, TimeOutTx)

                If RispTO.Length > 0 AndAlso Asc(RispTO.Substring(0, 1)) = RispToWait Then
                    AttesaRisposta = True
                    Exit Function
                End If

                LabelStato = ResourcesLang(NumMessagge) & " " & i.ToString & " sec."
                If i > 1 And FlgRitrasmetti Then
                    ComRS232.DiscardInBuffer()
                    ComRS232.Write(Comando)
                End If

            Catch ex As Exception
                AttesaRisposta = False
                Exit Function
            End Try

            If FlgAnnulla Then Return True
        Next


    End Function

    ''' <summary>
    ''' Appends ReadExisting output until CheckRisp appears anywhere in it or TimeOutAttesa ms pass;
    ''' 1 ms is 10,000 ticks, so 3000 ms is 30,000,000 ticks. Returns all text gathered, not only
    ''' the match. On an error or cancellation it returns the exception text when FlgMessage is set,
    ''' otherwise the text gathered so far.
    ''' </summary>
    Public Function AttesaRS232Stringa(ByVal CheckRisp As String, ByVal FlgMessage As Boolean, ByVal TimeOutAttesa As Integer) As String

        Dim Check As String = String.Empty
        Dim StartTime As Long = Now.Ticks

        Try


            ComRS232.Encoding = System.Text.Encoding.Default

            Do
                Check += ComRS232.ReadExisting

                If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(RS.ANNULLATO)) 'Operazione Annullata dall''utente'

            Loop While (Now.Ticks - StartTime < TimeOutAttesa * 10000) AndAlso Not Check.Contains(CheckRisp)

        Catch ex As Exception
            If FlgMessage Then
                Check = ex.Message
            End If
        End Try

        AttesaRS232Stringa = Check

    End Function

    ''' <summary>
    ''' Polls like AttesaRS232Stringa, but scans everything received for a character whose Asc
    ''' equals CheckRisp. On a match it returns only that character, jumping past the Catch.
    ''' Example: receiving "xy" plus Chr(6) while waiting for 6 returns Chr(6). On timeout it
    ''' returns all gathered text, which callers test by its first character.
    ''' </summary>
    Public Function AttesaRS232Integer(ByVal CheckRisp As Integer, ByVal FlgMessage As Boolean, ByVal TimeOutAttesa As Integer) As String

        Dim Check As String = String.Empty
        Dim StartTime As Long = Now.Ticks

        Try

            ComRS232.Encoding = System.Text.Encoding.Default
            Do
                Check += ComRS232.ReadExisting

                For i As Integer = 0 To Check.Length - 1
                    If Asc(Check.Substring(i, 1)) = CheckRisp Then
                        Check = Check.Substring(i, 1)

                        GoTo Uscita
                    End If
                Next
                If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(RS.ANNULLATO)) 'Operazione Annullata dall''utente'
            Loop While ((Now.Ticks - StartTime < TimeOutAttesa * 10000) AndAlso ((Check.Length <= 0) OrElse (Asc(Check.Substring(0, 1)) <> CheckRisp)))

        Catch ex As Exception
            If FlgMessage Then
                Check = ex.Message
            End If
        End Try

Uscita:
        AttesaRS232Integer = Check

    End Function

    ''' <summary>
    ''' Joins the data bytes of the S1/S2 lines in BootArray in file order, not placed by address,
    ''' and tracks the lowest and highest record addresses. On an error it fills the error fields
    ''' and returns the bytes gathered so far.
    ''' </summary>
    Private Function CreaListaBootIni() As List(Of Byte)

        Dim myArrayLista As New List(Of Byte)

        Try

            pMinAddr = Integer.MaxValue
            pMaxAddr = 0

            If BootArray.Count > 0 Then

                For i = 0 To BootArray.Count - 1

                    If BootArray(i).Substring(0, 2) = "S1" Then DimAddr = 4
                    If BootArray(i).Substring(0, 2) = "S2" Then DimAddr = 6

                    If (BootArray(i).Substring(0, 2) = "S1") Or (BootArray(i).Substring(0, 2) = "S2") Then

                        AddrTmp = Convert.ToInt32(BootArray(i).Substring(4, DimAddr), 16)
                        If AddrTmp < pMinAddr Then pMinAddr = AddrTmp
                        If AddrTmp > pMaxAddr Then pMaxAddr = AddrTmp

                        ' Skips type, count and address, and stops before the trailing checksum
                        ' pair. Example: a 42-character S1 line has data at j = 8 to 38, which is
                        ' 16 bytes.
                        For j = 4 + DimAddr To BootArray(i).Length - 4 Step 2
                            myArrayLista.Add(Convert.ToByte(BootArray(i).Substring(j, 2), 16))
                        Next

                    End If

                Next
            End If

        Catch ex As Exception
            Termina()
            Messaggio = ex.Message
            Titolo = ResourcesLang(RS.ERRORE) ' ERRORE
            FlgOK = False
            FlgClose = True

        End Try

        Return myArrayLista

    End Function

    ''' <summary>
    ''' Makes two passes over the file. The first finds the lowest and highest record start
    ''' addresses, rounded out to DimPack. The second fills a list sized from address 0 with 255 and
    ''' writes each data byte at its absolute address. On an error it fills the error fields and
    ''' returns the partial list.
    ''' </summary>
    Private Function CreaListaFromFile(ByVal NomeFileTx As String) As List(Of Byte)

        Dim myArrayLista As New List(Of Byte)
        Dim objPrintFile As StreamReader = Nothing

        Try

            pMinAddr = Integer.MaxValue
            pMaxAddr = 0

            objPrintFile = New StreamReader(NomeFileTx, System.Text.Encoding.UTF8)

            ' ricerca indirizzi minimo e massimo
            While objPrintFile.EndOfStream = False
                FileLine = objPrintFile.ReadLine()
                If FileLine = String.Empty Then Continue While

                ' --------------------------  uC adattamento------------------------------------------
                ' Riga file Versione3048 solo per 304x
                If Micro = "3048" And FileLine.Substring(0, 2) = "S1" Then

                    Dim sTmp As String
                    sTmp = FileLine
                    Dim Lunghezza As Integer = sTmp.Length
                    ' For a 3048 micro, the S1 line is rewritten as S2: the checksum pair becomes
                    ' "00", the count rises by one and "00" is prepended to the address, then the
                    ' checksum is recomputed. Example: count 0x13 becomes 0x14. The address value
                    ' is unchanged, and the second pass reads the raw line.
                    sTmp = sTmp.Substring(0, Lunghezza - 2) & "00"

                    sTmp = "S2" & Hex(Convert.ToInt32(sTmp.Substring(2, 2), 16) + 1).PadLeft(2, "0"c) & "00" & sTmp.Substring(4, Lunghezza - 4)
                    Lunghezza = Len(sTmp)

                    FileLine = sTmp.Substring(0, Lunghezza - 2) & CalcolaCheck(sTmp)
                End If


                ' --------------------------------------------------------------------------------------------

                If FileLine.Substring(0, 2) = "S1" Then DimAddr = 4
                If FileLine.Substring(0, 2) = "S2" Then DimAddr = 6

                If (FileLine.Substring(0, 2) = "S1") Or (FileLine.Substring(0, 2) = "S2") Then

                    AddrTmp = Convert.ToInt32(FileLine.Substring(4, DimAddr), 16)
                    If AddrTmp < pMinAddr Then pMinAddr = AddrTmp
                    If AddrTmp > pMaxAddr Then pMaxAddr = AddrTmp


                    ' Rounding happens after each record. Example with DimPack 128: a start of 260
                    ' becomes 256, and a maximum of 8080 becomes 8192.
                    If pMinAddr Mod DimPack > 0 Then pMinAddr -= pMinAddr Mod DimPack
                    If pMaxAddr Mod DimPack > 0 Then pMaxAddr += DimPack - (pMaxAddr Mod DimPack)

                End If
            End While

            ' The extra 128 bytes leave room for the data of the record starting at the highest
            ' address. A record that runs past the end of the list throws and is handled by the
            ' Catch.
            pMaxAddr += 128

            ' init 
            For i As Integer = 0 To pMaxAddr - 1
                myArrayLista.Add(255)
            Next

            objPrintFile.Close()
            objPrintFile = New StreamReader(NomeFileTx, System.Text.Encoding.UTF8)

            While objPrintFile.EndOfStream = False
                FileLine = objPrintFile.ReadLine()
                If FileLine = String.Empty Then Continue While

                If FileLine.Substring(0, 2) = "S1" Then DimAddr = 4
                If FileLine.Substring(0, 2) = "S2" Then DimAddr = 6

                If (FileLine.Substring(0, 2) = "S1") Or (FileLine.Substring(0, 2) = "S2") Then

                    AddrTmp = Convert.ToInt32(FileLine.Substring(4, DimAddr), 16)

                    For j = 4 + DimAddr To FileLine.Length - 4 Step 2
                        ' The list is indexed by absolute address, so pMinAddr does not offset it.
                        myArrayLista(AddrTmp) = Convert.ToByte(FileLine.Substring(j, 2), 16)
                        AddrTmp += 1
                    Next

                End If
            End While

            If objPrintFile IsNot Nothing Then objPrintFile.Close()

        Catch ex As Exception
            Termina()
            If objPrintFile IsNot Nothing Then objPrintFile.Close()
            Messaggio = ex.Message
            Titolo = ResourcesLang(RS.ERRORE) ' ERRORE
            FlgOK = False
            FlgClose = True

        End Try

        Return myArrayLista

    End Function

    ''' <summary>
    ''' Raises RTS for 300 ms, drops DTR, waits 200 ms and drops RTS, then closes and releases the
    ''' port. Errors are swallowed, and a second call finds Nothing and does nothing, so every
    ''' failure path can call it.
    ''' </summary>
    Public Sub Termina()
        Try
            If ComRS232 IsNot Nothing Then
                'RS232_485 -------------------
                ComRS232.RtsEnable = True
                Thread.Sleep(300)
                ComRS232.DtrEnable = False
                Thread.Sleep(200)
                ComRS232.RtsEnable = False
                ' -----------------------------

                ComRS232.Close()
                ComRS232 = Nothing
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' With FlgOnlyCommand, StrCommand is sent as is; otherwise it is framed as in
    ''' EseguiProceduraTrasmissione. Returns all text received until CheckRisp appears or TimeOutTx
    ''' passes, or the exception text on failure.
    ''' </summary>
    Public Function Ker_Command(ByVal StrCommand As String, ByVal FlgOnlyCommand As Boolean, _
                                ByVal CheckRisp As String) As String


        Dim Success As String = String.Empty

        Try
            Dim Comando As String

            If FlgOnlyCommand Then
                Comando = StrCommand
            Else


                Comando = ASCII_STX _
                            & "00" _
                            & StrCommand _
                         & CalcolaCheck("00" & StrCommand) _
                         & ASCII_ETX


            End If

            ComRS232.DiscardInBuffer()  'Elimina eventuali caratteri in entrata

            ComRS232.ReadTimeout = 1000   ' TTimOut

            ComRS232.Write(Comando)

            Success = AttesaRS232Stringa(CheckRisp, True, TimeOutTx)

        Catch ex As Exception
            Success = ex.Message
        End Try


        Return Success
    End Function

#End Region

End Class
