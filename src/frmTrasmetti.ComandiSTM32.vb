' Sends firmware records and protection commands to a microcontroller bootloader over the shared
' serial port Variabili_Costanti.ComRS232. Each line loader parses one text record (Intel HEX, or
' Motorola S1, S2 or S3). It then sends the command pair 0x31/0xCE through Tx_2_Char, a 4-byte
' big-endian address frame and a length-prefixed data frame, and waits for an ACK after each
' frame. Failures leave a step-specific code in the shared ErrorSTM, and FlgAnnulla aborts any
' wait. Hex_Base keeps the upper address from an Intel HEX type 04 record across calls, so that
' record must be loaded before the data records it covers. TimeOutTx and Delay_STM are form-wide
' settings that these methods both read and overwrite.
Imports System.Threading
Imports System.Text
Imports CyriRia.Variabili_Costanti

Partial Public Class frmTrasmetti
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ' ********************************* ARM PROCEDURE *********************************

    Public Function Hex_Load(ByVal LineARM As String, ByVal id As Long) As Boolean

        ' Selects on the two hex digits after the colon, which in Intel HEX is the record's byte
        ' count. Count 0 sends nothing; count 2 is then split by the record type at offset 7, and
        ' a 2-byte data record (type 00) goes on to the data branch. A start-address record (type
        ' 03 or 05) sends nothing.
        Select Case Convert.ToByte(LineARM.Substring(1, 2), 16)
            ' Falls through to the final Return True, so a zero-count record counts as success
            ' without touching the port.
            Case 0 'Nessun tipo di riga - No match

            'Caricamento linea (Base Address) - Loading line (Base Address)
            Case 2
                Select Case Convert.ToByte(LineARM.Substring(7, 2), 16)
                    Case 0
                        GoTo lbParatsxARM
                    Case 4

                        ' Type 04 keeps its four hex digits as the upper half of the address, e.g.
                        ' "0800" becomes 0x08000000 after the sixteen doublings below. Hex_Base
                        ' persists across calls and is added to the offset of every later data
                        ' record.
                        Hex_Base = Convert.ToInt32(LineARM.Substring(9, 4), 16)

                        For J = 1 To 16 Step 1
                            Hex_Base = Hex_Base * 2
                        Next

                    ' Other record types with count 2 fail without setting ErrorSTM.
                    Case Else
                        Return False

                End Select

            Case Else
                If LineARM.Substring(7, 2) = "03" Or LineARM.Substring(7, 2) = "05" Then Return True

                Dim Ls As String
                ' Num_Retry is declared above the label, so it survives each GoTo. One counter
                ' bounds both the single command retry and the NAK retries (while it is at most
                ' 19).
                Dim Num_Retry As Integer

' Every retry re-enters here and repeats the whole exchange from the command, clearing ErrorSTM on
' each pass.
lbParatsxARM:

                'TENTATIVI
                ErrorSTM = 0
                Dim cTrame_Al As Byte()
                Dim Risp As String
                Dim K As Integer = 0
                ' Up to five tries of the command pair, 10 ms apart, and a True result ends them
                ' early; after five failures K is 5. The status text numbers tries across passes,
                ' e.g. the third try of the second pass shows 8.
                Do
                    If Tx_2_Char(&H31, &HCE, Micro <> "STM_100") Then Exit Do

                    K += 1
                    LabelStato = Variabili_Costanti.ResourcesLang(322) & " " & Variabili_Costanti.ResourcesLang(314) & " " & (Num_Retry * 5 + K).ToString

                    Thread.Sleep(10)
                Loop While K <= 4

                ' A cancel here, or at any later FlgAnnulla check, returns False while ErrorSTM is
                ' still 0 from the label.
                If FlgAnnulla Then Return False

                If K > 4 Then
                    ' Only STM_100 with a non-negative id gets a second set of five tries, and
                    ' only if no retry has been spent on this line yet, so at most ten tries in
                    ' all.
                    If Micro = "STM_100" And Num_Retry < 1 And id >= 0 Then
                        Num_Retry += 1
                        GoTo lbParatsxARM
                    Else
                        ErrorSTM = 10
                        Return False
                    End If
                End If

                ' ReDim makes a new zeroed 5-byte array on each pass, so the checksum slot starts
                ' at zero and a longer data frame from an earlier pass is dropped.
                ReDim cTrame_Al(4)

                ' The 16-bit record offset plus Hex_Base gives the absolute address, split into
                ' four big-endian bytes, e.g. offset 0x0100 with base 0x08000000 gives 08 00 01
                ' 00.
                Dim Address_Linear As Integer = Convert.ToInt32(LineARM.Substring(3, 4), 16) + Hex_Base
                Ls = Hex(Address_Linear).PadLeft(8, "0")

                cTrame_Al(0) = Convert.ToByte(Ls.Substring(0, 2), 16)
                cTrame_Al(1) = Convert.ToByte(Ls.Substring(2, 2), 16)
                cTrame_Al(2) = Convert.ToByte(Ls.Substring(4, 2), 16)
                cTrame_Al(3) = Convert.ToByte(Ls.Substring(6, 2), 16)
                ' Slot 4 is still zero, so the XOR covers just the four address bytes: 08 00 01 00
                ' gives 0x09.
                cTrame_Al(4) = CalcCheckSumARM(0, cTrame_Al)

                'Invia la linea Hex sulla COM....
                'Send Hex line by COM port...
                If (CInt(Delay_STM) > 0) Then
                    ' A positive Delay_STM paces the frame one byte at a time with that pause
                    ' after each byte. Zero or less writes it in a single call.
                    For ii = 0 To cTrame_Al.Count - 1
                        Variabili_Costanti.ComRS232.Write(cTrame_Al, ii, 1)
                        Thread.Sleep(Delay_STM)
                    Next
                Else
                    Variabili_Costanti.ComRS232.Write(cTrame_Al, 0, cTrame_Al.Count)
                End If

                ' The reply is only checked for an ACK character within TimeOutTx.
                Risp = AttesaRS232Stringa(Convert.ToChar(STM_ACK), True, TimeOutTx)
                If FlgAnnulla Then Return False

                ' A reply without the ACK, a NAK or a timeout, fails here, as in LoadLineS30ARM.
                If Not Risp.Contains(Convert.ToChar(STM_ACK)) Then
                    ' A retry restarts from the command and resends the whole line. It needs
                    ' STM_100 and an id above 5.
                    If Micro = "STM_100" And Num_Retry <= 19 And id > 5L Then
                        Num_Retry += 1
                        GoTo lbParatsxARM
                    Else
                        ErrorSTM = 11
                        Return False
                    End If
                End If

                ' The data frame opens with the byte count minus one, e.g. a count of 0x10 sends
                ' 0x0F.
                cTrame_Al(0) = Convert.ToByte(LineARM.Substring(1, 2), 16) - 1

                For J = 0 To Convert.ToInt32(LineARM.Substring(1, 2), 16) - 1
                    ' At J = 0 the resize shrinks the 5-byte address frame to its first byte,
                    ' keeping the length byte and discarding the address bytes. Data starts at
                    ' offset 9, after the colon, count, address and type fields.
                    Array.Resize(cTrame_Al, J + 2)
                    cTrame_Al(J + 1) = Convert.ToByte(LineARM.Substring(9 + J * 2, 2), 16)
                Next

                ' The extra zero slot leaves the XOR unchanged, so the checksum covers the length
                ' and data bytes. A count of 16 gives an 18-byte frame.
                Array.Resize(cTrame_Al, cTrame_Al.Count + 1)
                cTrame_Al(cTrame_Al.Count - 1) = CalcCheckSumARM(0, cTrame_Al)

                'Invia la linea Hex sulla COM....
                'Send Hex line by COM port...
                If (CInt(Delay_STM) > 0) Then
                    For ii = 0 To cTrame_Al.Count - 1
                        Variabili_Costanti.ComRS232.Write(cTrame_Al, ii, 1)
                        Thread.Sleep(Delay_STM)
                    Next
                Else
                    Variabili_Costanti.ComRS232.Write(cTrame_Al, 0, cTrame_Al.Count)
                End If

                Risp = AttesaRS232Stringa(Convert.ToChar(STM_ACK), True, TimeOutTx)
                If FlgAnnulla Then Return False

                If Not Risp.Contains(Convert.ToChar(STM_ACK)) Then
                    ' A data-frame failure retries from the command, resending the address frame
                    ' as well.
                    If Micro = "STM_100" And Num_Retry <= 19 And id > 5L Then
                        Num_Retry += 1
                        GoTo lbParatsxARM
                    Else
                        ErrorSTM = 12
                        Return False
                    End If
                End If

                If ErrorSTM > 0 Then
                    ErrorSTM = 0
                End If

        End Select

        ' Reached by count-0 records, type 04 records and data records that got both ACKs.
        Return True

    End Function

    ''' <summary>
    ''' Loads one S1 record: the count is at offset 2, the 16-bit address at 4 and the data at 8.
    ''' Failures set ErrorSTM to 1, 2 or 3 for the command, address and data steps.
    ''' </summary>
    Public Function LoadLineS19ARM(ByVal LineARM As String, ByVal id As Long) As Boolean

        Dim Num_Retry As Integer

lbParatsxARM:

        ErrorSTM = 0
        Dim cTrame_S1_S5 As Byte()
        Dim Risp As String
        Dim I As Integer = 0
        Do
            ' Same five-try command loop and single extra pass as Hex_Load.
            If Tx_2_Char(&H31, &HCE, Micro <> "STM_100") Then Exit Do

            I += 1
            LabelStato = Variabili_Costanti.ResourcesLang(322) & " " & Variabili_Costanti.ResourcesLang(314) & " " & (Num_Retry * 5 + I).ToString

            Thread.Sleep(10)
        Loop While I <= 4

        If FlgAnnulla Then Return False

        If I > 4 Then
            If Micro = "STM_100" And Num_Retry < 1 And id >= 0 Then
                Num_Retry += 1
                GoTo lbParatsxARM
            Else
                ErrorSTM = 1
                Return False
            End If
        End If

        ReDim cTrame_S1_S5(4)
        ' The two high address bytes are zero because an S1 address is only 16 bits, and no
        ' Hex_Base is added. For example, 0x1234 sends 00 00 12 34 with checksum 0x26.
        cTrame_S1_S5(0) = 0
        cTrame_S1_S5(1) = 0
        cTrame_S1_S5(2) = Convert.ToByte(LineARM.Substring(4, 2), 16)
        cTrame_S1_S5(3) = Convert.ToByte(LineARM.Substring(6, 2), 16)
        cTrame_S1_S5(4) = CalcCheckSumARM(0, cTrame_S1_S5)

        'Invia la linea Hex sulla COM....
        'Send Hex line S19 by COM port...
        If (CInt(Delay_STM) > 0) Then
            For ii = 0 To cTrame_S1_S5.Count - 1
                Variabili_Costanti.ComRS232.Write(cTrame_S1_S5, ii, 1)
                Thread.Sleep(Delay_STM)
            Next
        Else
            Variabili_Costanti.ComRS232.Write(cTrame_S1_S5, 0, cTrame_S1_S5.Count)
        End If

        Risp = AttesaRS232Stringa(Convert.ToChar(STM_ACK), True, TimeOutTx)
        If FlgAnnulla Then Return False

        If Not Risp.Contains(Convert.ToChar(STM_ACK)) Then
            If Micro = "STM_100" And Num_Retry <= 19 And id > 5L Then
                Num_Retry += 1
                GoTo lbParatsxARM
            Else
                ErrorSTM = 2
                Return False
            End If
        End If

        ' The S-record count covers two address bytes, the data and one checksum byte, so there
        ' are count−3 data bytes and the first byte is count−4. For example, 0x13 gives 16 data
        ' bytes and 0x0F.
        cTrame_S1_S5(0) = Convert.ToByte(LineARM.Substring(2, 2), 16) - 4

        ' The inclusive bound copies exactly count−3 bytes, so the record's own trailing checksum
        ' is never sent.
        For J = 0 To Convert.ToInt32(LineARM.Substring(2, 2), 16) - 4
            Array.Resize(cTrame_S1_S5, J + 2)
            cTrame_S1_S5(J + 1) = Convert.ToByte(LineARM.Substring(8 + J * 2, 2), 16)
        Next

        Array.Resize(cTrame_S1_S5, cTrame_S1_S5.Count + 1)
        ' The checksum covers the length byte and the data, as in Hex_Load.
        cTrame_S1_S5(cTrame_S1_S5.Count - 1) = CalcCheckSumARM(0, cTrame_S1_S5)

        'Invia la linea Hex sulla COM....
        'Send Hex line S19 by COM port...
        If (CInt(Delay_STM) > 0) Then
            For ii = 0 To cTrame_S1_S5.Count - 1
                Variabili_Costanti.ComRS232.Write(cTrame_S1_S5, ii, 1)
                Thread.Sleep(Delay_STM)
            Next
        Else
            Variabili_Costanti.ComRS232.Write(cTrame_S1_S5, 0, cTrame_S1_S5.Count)
        End If

        Risp = AttesaRS232Stringa(Convert.ToChar(STM_ACK), True, TimeOutTx)
        If FlgAnnulla Then Return False

        If Not Risp.Contains(Convert.ToChar(STM_ACK)) Then
            If Micro = "STM_100" And Num_Retry <= 19 And id > 5L Then
                Num_Retry += 1
                GoTo lbParatsxARM
            Else
                ErrorSTM = 3
                Return False
            End If
        End If

        If ErrorSTM > 0 Then
            ErrorSTM = 0
        End If

        Return True

    End Function


    ''' <summary>
    ''' Loads one S2 record with a 24-bit address at offset 4 and data at offset 10. Failures set
    ''' ErrorSTM to 4, 5 or 6.
    ''' </summary>
    Public Function LoadLineS20ARM(ByVal LineARM As String, ByVal id As Long) As Boolean

        Dim Num_Retry As Integer

lbParatsxARM:

        ErrorSTM = 0
        Dim cTrame_S2 As Byte()
        Dim Risp As String
        Dim I As Integer = 0
        Do
            If Tx_2_Char(&H31, &HCE, Micro <> "STM_100") Then Exit Do

            I += 1
            LabelStato = Variabili_Costanti.ResourcesLang(322) & " " & Variabili_Costanti.ResourcesLang(314) & " " & (Num_Retry * 5 + I).ToString

            Thread.Sleep(10)
        Loop While I <= 4

        If FlgAnnulla Then Return False

        If I > 4 Then
            If Micro = "STM_100" And Num_Retry < 1 And id >= 0 Then
                Num_Retry += 1
                GoTo lbParatsxARM
            Else
                ErrorSTM = 4
                Return False
            End If
        End If

        ReDim cTrame_S2(4)
        ' Only the top address byte is zero for a 24-bit address.
        cTrame_S2(0) = 0
        cTrame_S2(1) = Convert.ToByte(LineARM.Substring(4, 2), 16)
        cTrame_S2(2) = Convert.ToByte(LineARM.Substring(6, 2), 16)
        cTrame_S2(3) = Convert.ToByte(LineARM.Substring(8, 2), 16)
        cTrame_S2(4) = CalcCheckSumARM(0, cTrame_S2)

        'Invia la linea Hex sulla COM....
        'Send Hex line S19 by COM port...
        If (CInt(Delay_STM) > 0) Then
            For ii = 0 To cTrame_S2.Count - 1
                Variabili_Costanti.ComRS232.Write(cTrame_S2, ii, 1)
                Thread.Sleep(Delay_STM)
            Next
        Else
            Variabili_Costanti.ComRS232.Write(cTrame_S2, 0, cTrame_S2.Count)
        End If

        Risp = AttesaRS232Stringa(Convert.ToChar(STM_ACK), True, TimeOutTx)
        If FlgAnnulla Then Return False

        If Not Risp.Contains(Convert.ToChar(STM_ACK)) Then
            If Micro = "STM_100" And Num_Retry <= 19 And id > 5L Then
                Num_Retry += 1
                GoTo lbParatsxARM
            Else
                ErrorSTM = 5
                Return False
            End If
        End If

        ' Three address bytes leave count−4 data bytes, and the first byte is count−5. For
        ' example, 0x14 gives 16 bytes and 0x0F.
        cTrame_S2(0) = Convert.ToByte(LineARM.Substring(2, 2), 16) - 5

        For J = 0 To Convert.ToInt32(LineARM.Substring(2, 2), 16) - 5
            Array.Resize(cTrame_S2, J + 2)
            cTrame_S2(J + 1) = Convert.ToByte(LineARM.Substring(10 + J * 2, 2), 16)
        Next

        Array.Resize(cTrame_S2, cTrame_S2.Count + 1)
        cTrame_S2(cTrame_S2.Count - 1) = CalcCheckSumARM(0, cTrame_S2)

        'Invia la linea Hex sulla COM....
        'Send Hex line S19 by COM port...
        If (CInt(Delay_STM) > 0) Then
            For ii = 0 To cTrame_S2.Count - 1
                Variabili_Costanti.ComRS232.Write(cTrame_S2, ii, 1)
                Thread.Sleep(Delay_STM)
            Next
        Else
            Variabili_Costanti.ComRS232.Write(cTrame_S2, 0, cTrame_S2.Count)
        End If

        Risp = AttesaRS232Stringa(Convert.ToChar(STM_ACK), True, TimeOutTx)
        If FlgAnnulla Then Return False

        If Not Risp.Contains(Convert.ToChar(STM_ACK)) Then
            If Micro = "STM_100" And Num_Retry <= 19 And id > 5L Then
                Num_Retry += 1
                GoTo lbParatsxARM
            Else
                ErrorSTM = 6
                Return False
            End If
        End If

        If ErrorSTM > 0 Then
            ErrorSTM = 0
        End If

        Return True

    End Function

    ''' <summary>
    ''' Loads one S3 record with a full 32-bit address at offset 4 and data at offset 12. Failures
    ''' set ErrorSTM to 7, 8 or 9.
    ''' </summary>
    Public Function LoadLineS30ARM(ByVal LineARM As String, ByVal id As Long) As Boolean

        Dim Num_Retry As Integer

lbParatsxARM:

        ErrorSTM = 0
        Dim cTrame_S3 As Byte()
        Dim Risp As String
        Dim I As Integer = 0
        Do
            If Tx_2_Char(&H31, &HCE, Micro <> "STM_100") Then Exit Do

            I += 1
            LabelStato = Variabili_Costanti.ResourcesLang(322) & " " & Variabili_Costanti.ResourcesLang(314) & " " & (Num_Retry * 5 + I).ToString

            ' Command tries here are spaced 1 ms apart, against 10 ms in the other loaders.
            Thread.Sleep(1)
        Loop While I <= 4

        If FlgAnnulla Then Return False

        If I > 4 Then
            If Micro = "STM_100" And Num_Retry < 1 And id >= 0 Then
                Num_Retry += 1
                GoTo lbParatsxARM
            Else
                ErrorSTM = 7
                Return False
            End If
        End If

        ReDim cTrame_S3(4)
        ' All four address bytes come from the record, so no byte is padded.
        cTrame_S3(0) = Convert.ToByte(LineARM.Substring(4, 2), 16)
        cTrame_S3(1) = Convert.ToByte(LineARM.Substring(6, 2), 16)
        cTrame_S3(2) = Convert.ToByte(LineARM.Substring(8, 2), 16)
        cTrame_S3(3) = Convert.ToByte(LineARM.Substring(10, 2), 16)
        cTrame_S3(4) = CalcCheckSumARM(0, cTrame_S3)

        'Invia la linea Hex sulla COM....
        'Send Hex line S19 by COM port...
        If (CInt(Delay_STM) > 0) Then
            For ii = 0 To cTrame_S3.Count - 1
                Variabili_Costanti.ComRS232.Write(cTrame_S3, ii, 1)
                Thread.Sleep(Delay_STM)
            Next
        Else
            Variabili_Costanti.ComRS232.Write(cTrame_S3, 0, cTrame_S3.Count)
        End If

        Risp = AttesaRS232Stringa(Convert.ToChar(STM_ACK), True, TimeOutTx)
        If FlgAnnulla Then Return False

        ' The reply must hold an ACK, so a timeout fails as well as a NAK.
        If Not Risp.Contains(Convert.ToChar(STM_ACK)) Then
            If Micro = "STM_100" And Num_Retry <= 19 And id > 5L Then
                Num_Retry += 1
                GoTo lbParatsxARM
            Else
                ErrorSTM = 8
                Return False
            End If
        End If

        ' Four address bytes leave count−5 data bytes, and the first byte is count−6. For example,
        ' 0x15 gives 16 bytes and 0x0F.
        cTrame_S3(0) = Convert.ToByte(LineARM.Substring(2, 2), 16) - 6

        For J = 0 To Convert.ToInt32(LineARM.Substring(2, 2), 16) - 6
            Array.Resize(cTrame_S3, J + 2)
            cTrame_S3(J + 1) = Convert.ToByte(LineARM.Substring(12 + J * 2, 2), 16)
        Next

        Array.Resize(cTrame_S3, cTrame_S3.Count + 1)
        cTrame_S3(cTrame_S3.Count - 1) = CalcCheckSumARM(0, cTrame_S3)

        'Invia la linea Hex sulla COM....
        'Send Hex line S19 by COM port...
        If (CInt(Delay_STM) > 0) Then
            For ii = 0 To cTrame_S3.Count - 1
                Variabili_Costanti.ComRS232.Write(cTrame_S3, ii, 1)
                Thread.Sleep(Delay_STM)
            Next
        Else
            Variabili_Costanti.ComRS232.Write(cTrame_S3, 0, cTrame_S3.Count)
        End If

        Risp = AttesaRS232Stringa(Convert.ToChar(STM_ACK), True, TimeOutTx)
        If FlgAnnulla Then Return False

        If Not Risp.Contains(Convert.ToChar(STM_ACK)) Then
            If Micro = "STM_100" And Num_Retry <= 19 And id > 5L Then
                Num_Retry += 1
                GoTo lbParatsxARM
            Else
                ErrorSTM = 9
                Return False
            End If
        End If

        If ErrorSTM > 0 Then
            ErrorSTM = 0
        End If

        Return True

    End Function

    ''' <summary>
    ''' XORs every byte into the seed, and an empty array returns the seed. Order does not matter
    ''' and zero bytes add nothing, so callers can include an unfilled checksum slot.
    ''' </summary>
    Public Function CalcCheckSumARM(ByVal Sum As Byte, ByVal CommandLine As Byte()) As Byte

        For I = 0 To CommandLine.Count - 1
            Sum = Sum Xor CommandLine(I)
        Next

        Return Sum

    End Function

    'Invio di caratteri con delay specificato
    'Send of an s19 line char by char with delay
    Public Sub SendDelayARM(ByVal CharToSend As String, ByVal TimeDelay As Integer)
        ' Writes the string, then blocks the calling thread for TimeDelay milliseconds.
        Variabili_Costanti.ComRS232.Write(CharToSend)
        Thread.Sleep(TimeDelay)
    End Sub

    'Protezione lettura microcontrollori ARM
    'Read protection for ARM microprocessors
    Public Function Read_Protect() As Boolean

        ' The timeout is raised only for this wait and then set to 1500, whatever value it held
        ' before the call.
        TimeOutTx = 6000
        Dim cTrame As Byte()
        Dim Risp As String

        ReDim cTrame(1)
        ' The second byte is the bitwise complement of the first (0x82 + 0x7D = 0xFF).
        cTrame(0) = &H82
        cTrame(1) = &H7D
        Variabili_Costanti.ComRS232.Write(cTrame, 0, 2)
        ' Success needs two consecutive ACK characters in the reply, and one alone fails.
        Risp = AttesaRS232Stringa(Convert.ToChar(STM_ACK) & Convert.ToChar(STM_ACK), True, TimeOutTx)
        TimeOutTx = 1500
        If Not Risp.Contains(Convert.ToChar(STM_ACK) & Convert.ToChar(STM_ACK)) Then
            Return False
        End If

        Return True

    End Function

    'Rimozione protezione microcontrollori ARM
    'Remove protection for ARM microprocessors
    Public Function Read_Unprotect() As Boolean

        ' Waits up to 30 s for the two ACKs, then sets TimeOutTx to 1500.
        TimeOutTx = 30000
        Dim cTrame As Byte()
        Dim Risp As String

        ReDim cTrame(1)
        ' The command byte and its complement sum to 0xFF.
        cTrame(0) = &H92
        cTrame(1) = &H6D
        Variabili_Costanti.ComRS232.Write(cTrame, 0, 2)
        Risp = AttesaRS232Stringa(Convert.ToChar(STM_ACK) & Convert.ToChar(STM_ACK), True, TimeOutTx)
        TimeOutTx = 1500
        If Not Risp.Contains(Convert.ToChar(STM_ACK) & Convert.ToChar(STM_ACK)) Then
            Return False
        End If

        Return True

    End Function

    'Write unprotect
    Public Function Write_Unprotect() As Boolean

        ' Waits up to 30 s for the two ACKs, then sets TimeOutTx to 1500.
        TimeOutTx = 30000
        Dim cTrame As Byte()
        Dim Risp As String

        ReDim cTrame(1)
        ' 0x73 and 0x8C sum to 0xFF, the same byte-and-complement form as the other commands.
        cTrame(0) = &H73
        cTrame(1) = &H8C
        Variabili_Costanti.ComRS232.Write(cTrame, 0, 2)
        Risp = AttesaRS232Stringa(Convert.ToChar(STM_ACK) & Convert.ToChar(STM_ACK), True, TimeOutTx)
        TimeOutTx = 1500
        If Not Risp.Contains(Convert.ToChar(STM_ACK) & Convert.ToChar(STM_ACK)) Then
            Return False
        End If

        Return True

    End Function


    Public Function Read_Memory(ByVal ReadAddr As Integer, ByVal ReadNum As Integer) As Boolean

        Dim cTrame As Byte()
        Dim cTrame_addr As Byte()
        ReDim cTrame(4)

        'Individua indirizzo partenza lettura memoria
        'Indicate start value to read memory
        Dim Addr As String = Hex(ReadAddr).PadLeft(8, "0")

        TimeOutTx = 6000
        'Seleziona opzione lettura indirizzi memoria
        If Not Tx_2_Char(&H11, &HEE, True) Then
            Return False
        End If

        'Invio indirizzo lettura memoria
        'Send addr to read memory
        TimeOutTx = 1000
        ' Emptying both buffers keeps stale bytes from being taken for the ACK or for data.
        Variabili_Costanti.ComRS232.DiscardInBuffer()
        Variabili_Costanti.ComRS232.DiscardOutBuffer()

        cTrame(0) = Convert.ToByte(Addr.Substring(0, 2), 16)
        cTrame(1) = Convert.ToByte(Addr.Substring(2, 2), 16)
        cTrame(2) = Convert.ToByte(Addr.Substring(4, 2), 16)
        cTrame(3) = Convert.ToByte(Addr.Substring(6, 2), 16)
        cTrame(4) = CalcCheckSumARM(0, cTrame)

        'Invia l'indirizzo sulla COM....
        'Send address by COM port...

        If (CInt(Delay_STM) > 0) Then
            For i = 0 To cTrame.Count - 1
                Variabili_Costanti.ComRS232.Write(cTrame, i, 1)
                Thread.Sleep(Delay_STM)
            Next
        Else
            Variabili_Costanti.ComRS232.Write(cTrame, 0, cTrame.Count)
        End If


        Dim Risp As String = AttesaRS232Stringa(Convert.ToChar(STM_ACK), True, TimeOutTx)
        If FlgAnnulla Then Return False

        'Errore di ricezione ACK
        If Not Risp.Contains(Convert.ToChar(STM_ACK)) Then
            Return False
        End If

        Risp = ""
        ReDim cTrame_addr(1)
        ' Sends N−1 and its complement, e.g. 256 gives FF 00 and 16 gives 0F F0. ReadNum must be
        ' between 1 and 256 for both values to fit in a byte.
        cTrame_addr(0) = ReadNum - 1
        cTrame_addr(1) = 255 - (ReadNum - 1)

        'Invia il dato da leggere
        TimeOutTx = 1000
        Variabili_Costanti.ComRS232.Write(cTrame_addr, 0, 2)

        'Attende un certo tempo la risposta sulla seriale
        Dim StartTime As Long = Now.Ticks

        Try
            ' Bytes read from the port are decoded with the system default encoding, and
            ' Risp.Length counts the resulting characters.
            Variabili_Costanti.ComRS232.Encoding = Encoding.Default
            ' Polls until ReadNum characters arrive or 10 s pass (100,000,000 ticks of 100 ns). A
            ' cancel throws, and the Catch below turns the exception into False.
            Do
                Risp += Variabili_Costanti.ComRS232.ReadExisting()
                If FlgAnnulla Then Throw New ApplicationException(Variabili_Costanti.ResourcesLang(RS.ANNULLATO))
            Loop Until (Now.Ticks - StartTime >= 100000000) OrElse Risp.Length >= ReadNum

        Catch erroreRX As Exception
            Return False
        End Try

        ' Returns only whether enough characters arrived, and the received text stays local.
        Return Risp.Length >= ReadNum

    End Function

    ''' <summary>
    ''' Calls Termina first, then stores the message and title in the shared module, clears FlgOK
    ''' and raises FlgClose.
    ''' </summary>
    Public Sub Chiudi_Errore(ByVal TmpMsg As String, ByVal TmpTit As String)
        Termina()
        Variabili_Costanti.Messaggio = TmpMsg
        Variabili_Costanti.Titolo = TmpTit
        Variabili_Costanti.FlgOK = False
        Variabili_Costanti.FlgClose = True

    End Sub
End Class
