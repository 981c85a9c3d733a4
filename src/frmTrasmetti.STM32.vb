' Drives a microcontroller's serial bootloader through the form's ComRS232 port to erase and load
' its memory, and to remove or set read and write protection. LoadBootARM is the entry point: it
' connects through Esegui_Connect, which resets the board with Reset_CPU_ARM and synchronises with
' Connect and Get_Id_Version. It then either runs a protection or read sequence chosen by
' Protezione, or erases the memory and loads the file through LoadFileARM, repeating the whole
' cycle on failure. Most commands are a byte followed by its bitwise complement, and each is
' confirmed by finding STM_ACK in the reply text. Results go out through shared form fields such
' as Messaggio, Titolo, LabelStato, FlgOK and FlgClose, and FlgAnnulla is polled between steps to
' cancel. Load_Line and Load_End implement a separate protocol: address-prefixed data packets and
' a trailing run of 0xFF bytes.
Partial Public Class frmTrasmetti
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm



    ''' <summary>
    ''' Sends one packet of ElencoByte, taken from Address, and returns False only when the board's
    ''' reply lacks the expected acknowledgement. A block whose first Load_Len bytes are all 0xFF is
    ''' not sent at all, and the function returns True.
    ''' </summary>
    Function Load_Line(ByVal Address As Integer, ByVal Load_Len As Integer, ByVal Flg36109 As Boolean, ByVal FlgR8211 As Boolean) As Boolean
        Dim BAddress(3) As Byte
        Dim RAM_Data As Byte
        Dim I, J, Index As Integer
        Dim LOAD_DATA(132) As Byte
        Dim FlgTrovato As Boolean = False
        Dim DimAddress As Integer
        Dim Stringa As String

        ' DimAddress counts hex digits, not bytes, so the address prefix is 4 bytes for the listed
        ' micros and 2 bytes for every other value of Micro.
        Select Case Micro
            Case "2134", "2145B", "2148A", "36109"
                DimAddress = 8
            Case Else
                DimAddress = 4
        End Select

        ' Worked example: Address &H1A2B with DimAddress 4 gives "1a2b", so BAddress(0) = &H1A and
        ' BAddress(1) = &H2B. With DimAddress 8 it gives "00001a2b", so the bytes are 00 00 1A 2B,
        ' most significant first.
        sTmp = Convert.ToString(Address, 16)
        sTmp = sTmp.PadLeft(DimAddress, "0"c)
        For I = 0 To DimAddress - 1 Step 2
            BAddress(I \ 2) = Convert.ToByte(sTmp.Substring(I, 2), 16)
        Next
        ' The blank check stops at the first byte that is not 0xFF. If every one of the Load_Len
        ' bytes is 0xFF, FlgTrovato stays False and nothing is transmitted.
        For I = 0 To Load_Len - 1
            ' With Flg36109 the image in ElencoByte is indexed relative to APPLI_START, so board
            ' address APPLI_START reads ElencoByte(0). The packet loop below applies the same
            ' offset.
            If Flg36109 Then
                RAM_Data = ElencoByte(Address + I - APPLI_START)
            Else
                RAM_Data = ElencoByte(Address + I)
            End If

            If RAM_Data <> &HFF Then
                FlgTrovato = True 'Esiste un byte diverso da (FF)
                Exit For
            End If
        Next

        If FlgTrovato Then
            ' DiscardInBuffer runs before the send so that leftover bytes from earlier traffic
            ' cannot satisfy the acknowledgement wait.
            ComRS232.Encoding = System.Text.Encoding.Default
            ComRS232.DiscardInBuffer()

            ' The packet is the address bytes followed by DimPack data bytes. For example, with an
            ' 8-digit address and DimPack 128, that is 4 + 128 = 132 bytes, which fills
            ' LOAD_DATA(0..131).
            For J = 0 To DimPack + DimAddress \ 2 - 1
                If J < DimAddress \ 2 Then
                    LOAD_DATA(J) = BAddress(J)
                Else
                    'load RAM image into RS-232 load buffer
                    If Flg36109 Then
                        Index = Address + J - APPLI_START - DimAddress \ 2
                    Else
                        ' J starts counting after the address bytes, so subtracting DimAddress \ 2
                        ' makes the first data byte come from Address itself.
                        Index = Address + J - DimAddress \ 2
                    End If
                    LOAD_DATA(J) = ElencoByte(Index)
                End If
            Next J

            ' FlgR8211 selects the variant that puts the two command characters before the packet
            ' and expects the LOAD_LEN reply instead of ASCII_ACK.
            If FlgR8211 Then
                'send command character 'P'
                ComRS232.Write("P")
                'send command character 'A'
                ComRS232.Write("A")


                ComRS232.Write(LOAD_DATA, 0, DimPack + DimAddress \ 2)
                ' In this mode the board acknowledges with the byte LOAD_LEN (128), not with 0x06;
                ' the port's ANSI encoding reads it as Chr(LOAD_LEN).
                Stringa = AttesaRS232Stringa(Chr(LOAD_LEN), True, TimeOutTx)
                If Stringa.Contains(Chr(LOAD_LEN)) = False Then
                    Return False
                End If
            Else

                'invia stringa al micro
                ComRS232.Write(LOAD_DATA, 0, DimPack + DimAddress \ 2)
                'check if ACK or NAK
                Stringa = AttesaRS232Stringa(ASCII_ACK, True, TimeOutTx)
                ' The acknowledgement may appear anywhere in the returned text, so extra bytes
                ' around it do not cause a failure.
                If Stringa.Contains(ASCII_ACK) = False Then 'Errore nella trasmissione dati
                    Return False
                End If
            End If

        End If

        ' Reaching this line means the block was either all blank and skipped, or sent and
        ' acknowledged.
        Return True

    End Function

    ''' <summary>
    ''' Returns True when the board acknowledges or when FlgAnnulla is set. Returns False if a
    ''' serial call throws, or after 60 rounds with no acknowledgement.
    ''' </summary>
    Function Load_End(ByVal Num255 As Int16) As Boolean
        'This subroutine terminates RS-232 load procedure of 8211 by writing blanks
        '(FF) to RAM until an acknowledgement is received by the
        'microprocessor,indicating the end of RS-232 operation

        Dim BlankChar(0) As Byte
        Dim I, p As Integer
        Dim Stringa As String

        ' The array is sized to hold exactly Num255 blanks. For example, Num255 = 128 gives
        ' indexes 0 to 127.
        ReDim Preserve BlankChar(Num255 - 1)

        'end of file reached, send some FF's until we get an ACK back
        For I = 0 To Num255 - 1
            BlankChar(I) = &HFF
        Next
        ' The 500 ms read timeout matches the 500 ms wait given to AttesaRS232Stringa on each
        ' round.
        ComRS232.ReadTimeout = 500


        ' Each round writes the blank block and waits once. The status text reports the round
        ' number as seconds, so 60 rounds correspond to about a minute of waiting.
        For p = 1 To 60
            Try

                ' From the fourth round on, only four 0xFF bytes are sent per round. For example,
                ' with Num255 = 128 the first three rounds send 128 bytes each and later rounds
                ' send 4.
                If p = 4 Then
                    Num255 = 4
                    ReDim Preserve BlankChar(Num255 - 1)
                    For I = 0 To Num255 - 1
                        BlankChar(I) = &HFF
                    Next
                End If

                ComRS232.Write(BlankChar, 0, Num255)
                Stringa = AttesaRS232Stringa(ASCII_ACK, True, 500)
                If Stringa.Contains(ASCII_ACK) Then
                    Return True
                End If
                LabelStato = ResourcesLang(323) & " " & p.ToString & " sec."
            Catch ex As Exception
                Return False
            End Try

            ' Cancelling counts as success here, so a caller must check FlgAnnulla itself to tell
            ' a cancel from a real acknowledgement.
            If FlgAnnulla Then
                Return True
            End If

        Next

        Return False

    End Function

    ''' <summary>
    ''' Any cancellation raised as ApplicationException, including the one Esegui_Connect throws,
    ''' ends up in the first Catch and is reported as a warning. Every other failure closes through
    ''' Chiudi_Errore with a bracketed letter that identifies the failing step.
    ''' </summary>
    Sub LoadBootARM()

        Try
            Dim Baud_Connect As Integer
            Dim Start_Addr As Integer
            Dim Flag As Boolean

            Start_Addr = 0
            ' Start_Addr is used only by Read_Memory in the Protezione 2 and 3 branches. A Micro
            ' value not listed here leaves it at 0.
            Select Case Micro
                Case "STM_100"
                    Start_Addr = &H1FFFF800
                Case "STM_200"
                    Start_Addr = &H1FFFC000
                Case "STM_300"
                    Start_Addr = &H1FFFF800
                Case "STM_400"
                    Start_Addr = &H1FFFC000
                Case "STM_700"
                    Start_Addr = &H1FFFC000
            End Select

            ' Cnt_Retry is shared by erase failures and load failures. Each retry calls Termina
            ' and then reconnects at the top of the Do loop.
            Cnt_Retry = 0
            Do
                ' Boards other than STM_700 connect at 57600 baud when VERSIONE_PROGRAMMA is 0.
                ' Every other combination uses 115200.
                If VERSIONE_PROGRAMMA = 0 AndAlso Micro <> "STM_700" Then
                    Baud_Connect = 57600
                Else
                    Baud_Connect = 115200
                End If
                'Tenta connessione alla scheda
                If Not Esegui_Connect(Baud_Connect) Then
                    ' Esegui_Connect clears Messaggio and sets it only when Connect fails. A
                    ' failure caused by six unanswered Get_Id_Version attempts therefore arrives
                    ' here with an empty message, and this generic text fills it.
                    If Messaggio = String.Empty Then
                        Messaggio = ResourcesLang(317) & " ERROR"
                    End If
                    Chiudi_Errore(Messaggio, ResourcesLang(RS.ERRORE) & " [A]")

                    Exit Sub
                End If

                If FlgAnnulla Then
                    Throw New ApplicationException(ResourcesLang(RS.ANNULLATO))
                End If

                ' Protezione 2 and 3 run their own sequences and jump to LabelOK without erasing
                ' or loading. Every other value falls through to the erase and load path.
                Select Case Protezione
                    Case 2
                        'Protezione Readout = 0 e Write = 1
                        'Devo prima togliere la protezione in READ
                        LabelStato = ResourcesLang(1123) & " READ"
                        If Not Read_Unprotect() Then
                            Chiudi_Errore(ResourcesLang(1123) & " : ERROR", ResourcesLang(RS.ERRORE) & " [B]")
                            Exit Sub
                        End If
                        If FlgAnnulla Then
                            Throw New ApplicationException(ResourcesLang(RS.ANNULLATO))
                        End If
                        'Send Command Reset
                        Ker_Command("RESET", False, ASCII_ACK)
                        ' The pause lets the reset take effect before Termina and the reconnect
                        ' that the next step needs, since the board must be back in its bootloader
                        ' to accept Write_Unprotect.
                        System.Threading.Thread.Sleep(500)
                        Termina()

                        LabelStato = ResourcesLang(1126) & " ..."
                        'Tenta Riconnessione
                        If Not Esegui_Connect(Baud_Connect) Then
                            Chiudi_Errore(ResourcesLang(317) & " ERROR", ResourcesLang(RS.ERRORE) & " [C]")
                            Exit Sub
                        End If
                        If FlgAnnulla Then
                            Throw New ApplicationException(ResourcesLang(RS.ANNULLATO))
                        End If
                        LabelStato = ResourcesLang(1123) & " WRITE"
                        'Rimuovo la proteazione dalla Write
                        If Not Write_Unprotect() Then
                            Chiudi_Errore(ResourcesLang(1123) & " : ERROR", ResourcesLang(RS.ERRORE) & " [D]")
                            Exit Sub
                        End If
                        If FlgAnnulla Then
                            Throw New ApplicationException(ResourcesLang(RS.ANNULLATO))
                        End If
                        Termina()

                        LabelStato = ResourcesLang(1126) & " ..."
                        'Tenta Riconnessione
                        If Not Esegui_Connect(Baud_Connect) Then
                            Chiudi_Errore(ResourcesLang(317) & " ERROR", ResourcesLang(RS.ERRORE) & " [E]")
                            Exit Sub
                        End If
                        LabelStato = ResourcesLang(1125) & " ..."
                        ' This read of 16 bytes at Start_Addr checks whether the memory can now be
                        ' read after the unprotect steps. A failure is reported with its own title
                        ' rather than as a generic error.
                        If Not Read_Memory(Start_Addr, 16) Then

                            Chiudi_Errore(ResourcesLang(1128) & " !", ResourcesLang(1122) & " [F]")
                            Exit Sub
                        End If
                        If FlgAnnulla Then
                            Throw New ApplicationException(ResourcesLang(RS.ANNULLATO))
                        End If
                        Termina()
                        Messaggio = ResourcesLang(1130)
                        Titolo = ResourcesLang(1122)
                        ' The jump skips the success message built after the loop, so Messaggio
                        ' and Titolo set here are the ones shown to the user.
                        GoTo LabelOK
                    ' Protezione 3 only tests whether two areas can be read, 16 bytes at
                    ' Start_Addr and 16 bytes at &H8000000, and then finishes without programming.
                    Case 3
                        LabelStato = ResourcesLang(1125) & " ..."
                        If Not Read_Memory(Start_Addr, 16) Then

                            Chiudi_Errore(ResourcesLang(1128) & " !", ResourcesLang(1122) & " [G]")
                            Exit Sub
                        End If
                        If FlgAnnulla Then
                            Throw New ApplicationException(ResourcesLang(RS.ANNULLATO))
                        End If

                        If Not Read_Memory(&H8000000, 16) Then

                            Chiudi_Errore(ResourcesLang(1128) & " !", ResourcesLang(1122) & " [H]")
                            Exit Sub
                        End If

                        If FlgAnnulla Then
                            Throw New ApplicationException(ResourcesLang(RS.ANNULLATO))
                        End If
                        Termina()
                        Messaggio = ResourcesLang(1129) & " !"
                        Titolo = ResourcesLang(1122)
                        GoTo LabelOK
                End Select

                ' The ID request sends 1 and &HFE, a byte and its complement, and counts a single
                ' STM_ACK as enough.
                LabelStato = ResourcesLang(319)
                'Get ID and Version

                If Not Get_Id_Version(1, &HFE, 1) Then
                    Chiudi_Errore(ResourcesLang(320), ResourcesLang(RS.ERRORE) & " [I]")
                    Exit Sub
                End If

                If FlgAnnulla Then
                    Throw New ApplicationException(ResourcesLang(RS.ANNULLATO))
                End If

                LabelStato = ResourcesLang(410)

                'Invio da PC al Microprocessore:
                'Invio 0x44 0xBB
                'Uscita da PC al Microprocessore:
                'Attendo 0x79

                'Invio 0x0xFF 0x0x00
                'Uscita da PC al Microprocessore:
                ' Attendo 0x79

                ' Invio Checksum

                'Uscita da PC al Microprocessore:

                'Attendo 0x79 Oppure attendo 0x31 (Erase memory failed)

                Flag = False
                ' TimeOutTx is a shared field. Ext_Erase_ARM overwrites it with 3000, and that
                ' value stays in effect for later waits, including the file load.
                TimeOutTx = DELAY_SHOW
                ' Only STM_100 uses the two-step erase. All other boards use the extended erase.
                If Micro = "STM_100" Then
                    Flag = Erase_ARM()
                Else
                    Flag = Ext_Erase_ARM()
                End If
                If Not Flag Then
                    ' Cnt_Retry values 0 to 3 allow a retry, so there are at most four retries and
                    ' five full attempts. The fifth failure reports the erase error with code [J].
                    If Cnt_Retry <= 3 Then
                        Termina()
                        Cnt_Retry += 1
                        Continue Do
                    End If
                    ErrorSTM = 0
                    Chiudi_Errore(ResourcesLang(415), ResourcesLang(411) & " [J]")
                    Exit Sub
                End If

                LabelStato = ResourcesLang(322)
                'Load File
                If LoadFileARM() Then
                    Exit Do
                Else
                    ' A failed load is retried only when ErrorSTM is above zero, so a load that
                    ' fails without setting it is reported at once.
                    If ErrorSTM > 0 And Cnt_Retry <= 3 Then
                        Termina()
                        Cnt_Retry += 1
                        Continue Do
                    Else
                        ' ErrorSTM is copied and then reset to zero so that a later run does not
                        ' inherit the error code.
                        Dim NumErrore As Integer = ErrorSTM
                        ErrorSTM = 0
                        If FlgAnnulla Then
                            Throw New ApplicationException(ResourcesLang(RS.ANNULLATO))
                        End If
                        Chiudi_Errore(ResourcesLang(324) & vbNewLine & "Error Number : " & NumErrore.ToString, ResourcesLang(RS.ANNULLATO))
                        Exit Sub
                    End If
                End If
            Loop

            ' For Protezione 1, read protection is applied after a successful load. This needs a
            ' fresh connection, which always uses 115200 baud whatever baud was chosen earlier.
            If Protezione = 1 Then
                Termina()
                LabelStato = ResourcesLang(1122)
                If Not Esegui_Connect(115200) Then
                    Chiudi_Errore(ResourcesLang(317) & " ERROR", ResourcesLang(RS.ERRORE) & " [K]")
                    Exit Sub
                End If
                If Not Read_Protect() Then
                    Chiudi_Errore(ResourcesLang(1122) & " : ERROR", ResourcesLang(RS.ERRORE) & " [L]")
                    Exit Sub
                End If
            End If

            ' LoadFileARM returns True when cancelled, so this check is what turns a cancel during
            ' the load into the cancellation message.
            If FlgAnnulla Then
                Throw New ApplicationException(ResourcesLang(RS.ANNULLATO))
            End If
            LabelStato = ResourcesLang(312)

            Termina()
            Messaggio = ResourcesLang(325)
            ' The extra note is added when VERSIONE_PROGRAMMA is 0 and Protezione is 1, or when
            ' VERSIONE_PROGRAMMA is not 0 and Protezione is 0.
            If (VERSIONE_PROGRAMMA = 0 AndAlso Protezione = 1) OrElse (VERSIONE_PROGRAMMA <> 0 AndAlso Protezione = 0) Then
                Messaggio = Messaggio & vbNewLine & ResourcesLang(1131)
            ElseIf Protezione = 2 Then
                Messaggio = Messaggio & vbNewLine & ResourcesLang(1130)
            End If
            Titolo = ResourcesLang(305)

' Both the normal path and the protection-only branches arrive here. Setting FlgOK and FlgClose
' marks the run as successful and lets the form close.
LabelOK:
            FlgOK = True
            FlgClose = True
        Catch exA As ApplicationException
            Chiudi_Errore(ResourcesLang(RS.ANNULLATO), ResourcesLang(RS.WARNING))
        Catch ex As Exception
            Chiudi_Errore(ex.Message, ResourcesLang(RS.ERRORE) & " [M]")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the port speed once, then tries up to six times to synchronise and read the ID and
    ''' version. A failure of Connect ends the attempts at once, with the form's error fields
    ''' already set.
    ''' </summary>
    Function Esegui_Connect(ByVal Baud_Connect As Integer) As Boolean

        Dim Cont As Integer = 0

        SettingPort(Baud_Connect)

        ' Messaggio is cleared so that the caller can tell whether Connect left an error message
        ' or whether only the ID requests failed.
        Messaggio = String.Empty
        Do
            LabelStato = ResourcesLang(309) & " " & Cont.ToString()
            If Not Connect() Then
                Termina()
                If Messaggio = String.Empty Then
                    Messaggio = ResourcesLang(308) 'Scheda non connessa
                End If
                Titolo = ResourcesLang(RS.ERRORE)
                FlgOK = False
                FlgClose = True
                Return False
            End If

            ' Connect reports True when it is cancelled, so the cancellation is detected here and
            ' raised as ApplicationException.
            If FlgAnnulla Then
                Throw New ApplicationException(ResourcesLang(RS.ANNULLATO))
            End If

            'Send Get ID and Version
            LabelStato = ResourcesLang(404) '"Try Get Id Version"
            ' This request, 2 followed by &HFD, succeeds only after two STM_ACK characters arrive.
            ' Get_Id_Version fails at once if a NAK arrives.
            If Get_Id_Version(2, &HFD, 2) Then
                Exit Do
            End If
            Cont += 1
        Loop While Cont <= 5
        ' Cont stays at 5 or less only when the loop ended early through Exit Do. After six failed
        ' tries it is 6, and the function returns False.
        If Cont <= 5 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Closes and reopens the port, then drives DTR and RTS with one-second pauses. A Status other
    ''' than 0 or 2 only reopens the port.
    ''' </summary>
    Sub Reset_CPU_ARM(ByVal Status As Integer)

        If ComRS232.IsOpen Then
            ComRS232.Close()
        End If
        ComRS232.Open()

        Select Case Status

            ' Cases 0 and 2 differ only in the DTR level. Status 0 sets DTR to Not FlgON and
            ' Status 2 sets it to FlgON. The RTS pulse is the same in both, and each case takes
            ' about three seconds.
            Case 0

                'Initialize
                'Reset drive RESET# = 0
                ComRS232.DtrEnable = Not FlgON
                System.Threading.Thread.Sleep(1000)

                'Kek # = 1, BOOT0 = 0

                ComRS232.RtsEnable = FlgON

                System.Threading.Thread.Sleep(1000)

                'Reset drive RESET# = 1
                ComRS232.RtsEnable = Not FlgON

                System.Threading.Thread.Sleep(1000)
            Case 2
                'WakeUp
                ComRS232.DtrEnable = FlgON

                System.Threading.Thread.Sleep(1000)

                'Kek # = 1, BOOT0 = 0

                ComRS232.RtsEnable = FlgON

                System.Threading.Thread.Sleep(1000)

                'Reset drive RESET# = 1
                ComRS232.RtsEnable = Not FlgON

                System.Threading.Thread.Sleep(1000)

        End Select


    End Sub

    ''' <summary>
    ''' Makes up to five attempts. Each one resets the board, sends 0x7F and waits up to 2000 ms for
    ''' STM_ACK, so a full failure takes roughly 25 seconds.
    ''' </summary>
    Function Connect() As Boolean

        Dim ConnectOK As Boolean = False

        'This function waits for some data from the target and then completes
        'the synchronization protocol
        Dim Cont As Integer = 0
        Dim Stringa As String
        Dim Tentativo As Byte

        ComRS232.ReadTimeout = 1000
        For Tentativo = 1 To 5
            Try

                'Initialize
                Reset_CPU_ARM(2)
                ' Returning True on cancel lets Esegui_Connect raise the cancellation instead of
                ' reporting a connection error.
                If FlgAnnulla Then
                    Return True
                End If

                ' Stale input is discarded so that only bytes arriving after the 0x7F can count as
                ' the acknowledgement.
                ComRS232.DiscardInBuffer()
                ' Send 0x7F
                'Uscita da PC al Microprocessore:
                'Attendo 0x79
                SendDelayARM(Convert.ToChar(&H7F), 0)

                Stringa = AttesaRS232Stringa(Convert.ToChar(STM_ACK), True, 2000)
                If Stringa.Contains(Convert.ToChar(STM_ACK)) Then
                    ConnectOK = True
                    Exit For
                End If

                LabelStato = ResourcesLang(307) & " " & Tentativo.ToString & " sec."
            Catch ex As Exception
                ' The exception text is kept in Messaggio, so Esegui_Connect shows it instead of
                ' its default message.
                Messaggio = ex.Message                               'Errore durante il collegamento
                Return False
            End Try
        Next

        Return ConnectOK

    End Function

    ''' <summary>
    ''' Sends the two command pairs one after the other, each byte through SendDelayARM, and
    ''' requires an STM_ACK after each pair. &amp;HBC is the complement of &amp;H43.
    ''' </summary>
    Function Erase_ARM() As Boolean
        'Send Erase Command

        'Invio 0x43 0xBC
        'Uscita da PC al Microprocessore:
        'Attendo 0x79
        If Not Tx_2_Char(&H43, &HBC, False) Then
            Return False
        End If

        'Invio 0x0xFF 0x0x00
        'Uscita da PC al Microprocessore:
        ' Attendo 0x79
        If Not Tx_2_Char(&HFF, &H0, False) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Sends &amp;H44 &amp;HBB in one write and waits for STM_ACK. Then it sends the three-byte
    ''' block and polls until STM_ACK, STM_NAK, a timeout, cancellation or an exception decides the
    ''' result.
    ''' </summary>
    Function Ext_Erase_ARM() As Boolean
        'Invio 0x44 0xBB
        'Uscita da PC al Microprocessore:
        'Attendo 0x79
        If Not Tx_2_Char(&H44, &HBB, True) Then
            Return False
        End If
        Dim Flag As Boolean = False
        Dim Stringa As String = String.Empty

        ' The pause after the command acknowledgement happens before any buffers are cleared, so
        ' the block is sent only after DELAY_TIME has passed.
        System.Threading.Thread.Sleep(DELAY_TIME)

        ComRS232.ReadTimeout = 1000
        ' The 3000 ms value stays in the shared TimeOutTx after this function returns.
        TimeOutTx = 3000
        ComRS232.DiscardInBuffer()

        'Invio 0xFF 0xFF 0x00
        'Uscita da PC al Microprocessore:

        Dim Char_Ext_Er_Blk(2) As Byte
        Char_Ext_Er_Blk(0) = &HFF
        Char_Ext_Er_Blk(1) = &HFF
        Char_Ext_Er_Blk(2) = &H0

        ComRS232.Write(Char_Ext_Er_Blk, 0, 3)

        For I As Integer = 1 To ERASE_TIME + 1
            Try
                ' Cancelling returns True, so LoadBootARM carries on to LoadFileARM, which returns
                ' at once because FlgAnnulla is set.
                If FlgAnnulla Then
                    Return True
                End If

                If I >= ERASE_TIME Then
                    Flag = False 'Errore di Timeout durante la Erase 
                    Exit For
                End If

                Stringa = AttesaRS232Stringa(Convert.ToChar(STM_ACK), True, TimeOutTx) 'Param. Blk
                If Stringa.Contains(Convert.ToChar(STM_ACK)) Then
                    Flag = True
                    Exit For
                End If
                ' A NAK ends polling with failure. ACK is checked first, so a reply that holds
                ' both counts as success.
                If Stringa.Contains(Convert.ToChar(STM_NAK)) Then
                    Flag = False
                    Exit For
                End If
                ' The status text shows the loop count as seconds, although each wait can last up
                ' to TimeOutTx milliseconds.
                LabelStato = ResourcesLang(410) & " " & I.ToString & " sec."
            Catch ex As Exception
                Return False
            End Try
        Next

        Return Flag

    End Function

    ''' <summary>
    ''' Sends two bytes, either in one write when TypeTx is True or separately through SendDelayARM,
    ''' and returns True only if STM_ACK appears within TimeOutTx.
    ''' </summary>
    Function Tx_2_Char(ByVal Char_1 As Byte, ByVal Char_2 As Byte, ByVal TypeTx As Boolean) As Boolean
        Dim Stringa As String

        ' Both buffers are emptied so that neither stale input nor unsent output can be taken as
        ' part of this exchange.
        ComRS232.DiscardInBuffer()
        ComRS232.DiscardOutBuffer()

        ComRS232.ReadTimeout = 5000

        ' If the port is closed nothing is sent, but the wait below still runs and normally
        ' returns False.
        If ComRS232.IsOpen Then
            If TypeTx Then
                Dim DueChar() As Byte = {Char_1, Char_2}
                ComRS232.Write(DueChar, 0, 2)
            Else
                SendDelayARM(Convert.ToChar(Char_1), 1)
                SendDelayARM(Convert.ToChar(Char_2), 1)
            End If
        End If

        Stringa = AttesaRS232Stringa(Convert.ToChar(STM_ACK), True, TimeOutTx)
        If Stringa.Contains(Convert.ToChar(STM_ACK)) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Writes the two request bytes and polls ReadExisting until the accumulated text holds at
    ''' least NumStmAck STM_ACK characters. It returns False on a NAK when NumStmAck is not 1, after
    ''' 500 polls, or on any exception.
    ''' </summary>
    Function Get_Id_Version(ByVal Char_1 As Byte, ByVal Char_2 As Byte, ByVal NumStmAck As Byte) As Boolean
        Dim Stringa As String = String.Empty
        Dim Cont As Integer = 0
        Dim CntStm As Integer

        'This function waits for some data from the target and then
        'returns the number read.

        Dim GetId_Version(1) As Byte
        GetId_Version(0) = Char_1
        GetId_Version(1) = Char_2

        Try
            ComRS232.DiscardInBuffer()

            ComRS232.ReadTimeout = 5000

            If ComRS232.IsOpen Then
                ComRS232.Write(GetId_Version, 0, 2)
            End If

            ' The loop polls 500 times with a 10 ms sleep between polls, so it gives up after at
            ' least five seconds.
            Do
                'Invio 0x00 0xFF
                'Uscita da PC al Microprocessore:
                'Attendo 0x79, 0x00, 0x96, 0x00, 0x79 
                'Divido per 10 il primo e l'ultimo valore
                'Versione 1.0 del protocollo Bootloader
                Stringa &= ComRS232.ReadExisting()
                If Stringa.Contains(Convert.ToChar(STM_NAK)) Then
                    ' With NumStmAck 1 a NAK does not end the attempt. The collected text is
                    ' cleared and the request is sent again, still within the same 500 polls.
                    If NumStmAck = 1 Then
                        Stringa = String.Empty
                        If ComRS232.IsOpen Then 'Invio 0x00 0xFF
                            ComRS232.Write(GetId_Version, 0, 2)
                        End If
                    Else
                        Return False
                    End If
                End If
                ' The count is rebuilt from the whole accumulated text on each poll. Any byte
                ' equal to STM_ACK counts, including one inside reply data.
                CntStm = 0
                For I As Integer = 0 To Stringa.Length - 1
                    If Stringa.Substring(I, 1) = Convert.ToChar(STM_ACK) Then
                        CntStm += 1
                    End If
                Next
                If CntStm >= NumStmAck Then
                    Return True
                End If
                System.Threading.Thread.Sleep(10)
                Cont += 1
            Loop While Cont < 500
        Catch ex As Exception

        End Try

        ' The empty Catch makes any serial exception fall through to this False, so the caller
        ' sees it as an ordinary failure.
        Return False

    End Function

    ''' <summary>
    ''' Reads every line of NomeFileBoot into memory and sends the records one by one through the
    ''' line loaders. Returns False on the first failing record or unknown S type, and True when all
    ''' records are done or on cancel.
    ''' </summary>
    Function LoadFileARM() As Boolean
        Dim fs As New System.IO.StreamReader(NomeFileBoot, System.Text.Encoding.UTF8)
        Dim A_ElencoStringheS19 As New List(Of String)
        pMinAddr = 0
        pMaxAddr = 0

        'Legge Tutto il File
        Do Until fs.EndOfStream
            ' pMaxAddr ends up as the number of lines in the file, not as an address.
            pMaxAddr += 1
            A_ElencoStringheS19.Add(fs.ReadLine)
        Loop
        fs.Close()

        ' ValByteTotali and ValByteTX hold the total line count and the current line index, which
        ' serve as the progress values.
        ValByteTotali = pMaxAddr
        ValByteTX = 0
        ComRS232.ReadTimeout = DELAY_SHOW
        ComRS232.DiscardInBuffer()
        ComRS232.DiscardOutBuffer()
        For I As Integer = 0 To pMaxAddr - 1
            If FlgAnnulla Then
                Return True
            End If
            ValByteTX = I
            ' S0, S7, S8 and S9 records are skipped, and an unknown S record fails the load. Lines
            ' starting with ':' are Intel hex. Lines starting with any other character, and empty
            ' lines, are ignored.
            Select Case Strings.Left(A_ElencoStringheS19(I), 1)
                Case "S"
                    Select Case A_ElencoStringheS19(I).Substring(0, 2)
                        Case "S0" 'Commento
                        Case "S1" '16 bit address 
                            If Not LoadLineS19ARM(A_ElencoStringheS19(I), I) Then
                                Return False
                            End If
                        Case "S2" '24 bit address 
                            If Not LoadLineS20ARM(A_ElencoStringheS19(I), I) Then
                                Return False
                            End If
                        Case "S3" 'S3 records and End of block
                            If Not LoadLineS30ARM(A_ElencoStringheS19(I), I) Then
                                Return False
                            End If
                        Case "S7" '32 bit Commento
                        Case "S8" '24 bit Commento
                        Case "S9" '16 bit Commento
                        Case Else
                            Return False
                    End Select
                Case ":"
                    If Not Hex_Load(A_ElencoStringheS19(I), I) Then
                        Return False
                    End If
            End Select
        Next
        ' Progress is set to the total only after every line has been handled, and the short pause
        ' follows before returning True.
        ValByteTX = ValByteTotali
        System.Threading.Thread.Sleep(100)
        Return True
    End Function


End Class
