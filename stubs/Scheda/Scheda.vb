' Stand-in for the boards on the serial line, which are devices that are not here. It opens the
' board's end of a socat pseudo-terminal pair and answers as the board's serial bootloader does, as
' far as the program sends and waits for. It keeps the flash contents and writes what was
' programmed to a file, one line per run of addresses: "address bytes" in hex, the erased 0xFF
' bytes left out.
'
'   Scheda.exe <pty> <board> <output file>
Module Scheda

    Private Percorso As String
    Private Porta As FileStream             ' lettura
    Private Risposta As FileStream          ' scrittura: a stream of its own, so no read buffer goes back out
    Private Flash As New SortedDictionary(Of Long, Byte)
    Private Uscita As String
    Private Protetta As Boolean            ' protezione in lettura (STM32)

    Private Const ACK As Byte = &H79
    Private Const NAK As Byte = &H1F

    Sub Main(ByVal Argomenti() As String)
        Percorso = Argomenti(0)
        Porta = New FileStream(Percorso, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
        Risposta = New FileStream(Percorso, FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
        Uscita = Argomenti(2)
        Scrivi()
        Select Case Argomenti(1)
            Case "STM_100", "STM_200", "STM_300", "STM_400", "STM_700" : Stm32()
            Case "M91" : M91()
            Case "R8211" : R8211()
            Case Else : Kernel(Argomenti(1))
        End Select
    End Sub

    Private Function Leggi() As Byte
        Do
            Try
                Dim b As Integer = Porta.ReadByte()
                If b >= 0 Then Return CByte(b)
            Catch ex As IOException
                ' The program closed its end: wait for it to open it again; the end of the pair ends it.
                Try
                    Porta = New FileStream(Percorso, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
                Catch
                    End
                End Try
            End Try
            Threading.Thread.Sleep(20)
        Loop
    End Function

    Private Sub Invia(ParamArray Dati() As Byte)
        Risposta.Write(Dati, 0, Dati.Length)
        Risposta.Flush()
    End Sub

    ''' <summary>Writes the flash as runs of consecutive addresses.</summary>
    Private Sub Scrivi()
        Dim Righe As New List(Of String)
        Dim Riga As Text.StringBuilder = Nothing
        Dim Prossimo As Long = -1
        For Each Cella In Flash
            If Cella.Key <> Prossimo Then
                If Riga IsNot Nothing Then Righe.Add(Riga.ToString())
                Riga = New Text.StringBuilder(Cella.Key.ToString("X8") & " ")
            End If
            Riga.Append(Cella.Value.ToString("X2"))
            Prossimo = Cella.Key + 1
        Next
        If Riga IsNot Nothing Then Righe.Add(Riga.ToString())
        File.WriteAllLines(Uscita, Righe)
    End Sub

    ''' <summary>0xFF is the erased state: the flash keeps only the other bytes.</summary>
    Private Sub Programma(ByVal Indirizzo As Long, ByVal Dati As IList(Of Byte))
        For i As Integer = 0 To Dati.Count - 1
            Flash.Remove(Indirizzo + i)
            If Dati(i) <> &HFF Then Flash(Indirizzo + i) = Dati(i)
        Next
        Scrivi()
    End Sub

    Private Sub Cancella()
        Flash.Clear()
        Scrivi()
    End Sub

    Private Function LeggiN(ByVal N As Integer) As Byte()
        Dim Dati(N - 1) As Byte
        For i As Integer = 0 To N - 1
            Dati(i) = Leggi()
        Next
        Return Dati
    End Function

    Private Function Numero(ByVal Dati As IEnumerable(Of Byte)) As Long
        Return Dati.Aggregate(0L, Function(n, b) (n << 8) Or b)
    End Function

    ' ------------------------ 2134 ... 36109: boot loader, then the kernel ------------------------

    Private Sub Kernel(ByVal Scheda As String)
        ' Sincronizzazione: 0x00 answered with 0x00 until 0x55, answered with 0xAA.
        Do
            Dim b As Byte = Leggi()
            If b = 0 Then Invia(0)
            If b = &H55 Then Exit Do
        Loop
        Invia(&HAA)
        ' The boot module: its length (high, low), then each byte echoed, and 0xAA after the last.
        Dim Lunghezza As Integer = CInt(Numero(LeggiN(2)))
        For i As Integer = 1 To Lunghezza
            Invia(Leggi())
        Next
        Invia(&HAA)
        ' The kernel takes blocks (S20 boards) or records (S19 boards), each answered with 6.
        Dim S20 As Boolean = {"2134", "2145B", "2148A", "3672", "3687", "36109"}.Contains(Scheda)
        Dim Indirizzo As Integer = If({"2134", "2145B", "2148A", "36109", "3048"}.Contains(Scheda), If(S20, 4, 3), 2)
        Do
            Dim Da As Long = Numero(LeggiN(Indirizzo))
            Dim N As Integer = If(S20, If(Scheda = "2134", 32, 128), Leggi())
            Programma(Da, LeggiN(N))
            Invia(6)
        Loop
    End Sub

    ' --------------------------- M91: SOH frames, then the loaded monitor ---------------------------

    Private Sub M91()
        Dim Ram As New Dictionary(Of Long, Byte)
        ' Before the boot: 'V' answered with 'F'; SOH frames: command, 4 address bytes low first.
        Do
            Dim b As Byte = Leggi()
            If b = Asc("V") Then Invia(Asc("F"))
            If b <> 1 Then Continue Do
            Dim Comando As Byte = Leggi()
            Dim Da As Long = Numero(LeggiN(4).Reverse())
            If Comando = 4 Then Exit Do
            Dim N As Integer = CInt(Numero(LeggiN(2).Reverse()))
            If Comando = 3 Then
                Dim Dati = LeggiN(N)
                For i As Integer = 0 To N - 1
                    Ram(Da + i) = Dati(i)
                Next
            ElseIf Comando = 2 Then
                Invia(Enumerable.Range(0, N).Select(Function(i) If(Ram.ContainsKey(Da + i), Ram(Da + i), CByte(&HFF))).ToArray())
            End If
        Loop
        ' The loaded monitor.
        Dim Testo As String = ""
        Do
            Dim c As Char = ChrW(Leggi())
            Testo &= c
            Select Case True
                Case Testo.EndsWith("V") : Invia(Asc("F")) : Testo = ""
                Case Testo.EndsWith("R" & vbCr), Testo.EndsWith("i" & vbCr) : Invia(Asc(">")) : Testo = ""
                Case Testo.EndsWith("b") : Invia(Text.Encoding.ASCII.GetBytes("check")) : Testo = ""
                Case Testo.EndsWith("c") : Cancella() : Invia(Text.Encoding.ASCII.GetBytes("OK")) : Testo = ""
                Case Testo.EndsWith("n") : Invia(Text.Encoding.ASCII.GetBytes("data")) : Testo = ""
                Case Testo.EndsWith("HEXDWL" & vbCr) : Invia(Text.Encoding.ASCII.GetBytes("HEXDWL")) : Exit Do
            End Select
        Loop
        ' The download: "S2", the count, 3 address bytes, the data and the checksum, answered with 6
        ' once stored; a record with a wrong checksum is refused.
        Do
            If Leggi() <> Asc("S") OrElse Leggi() <> Asc("2") Then Continue Do
            Dim N As Byte = Leggi()
            Dim Record = LeggiN(N)
            If Record.Aggregate(N, Function(s, b) CByte((CInt(s) + b) And &HFF)) <> &HFF Then Invia(&H15) : Continue Do
            Programma(Numero(Record.Take(3)), Record.Skip(3).Take(N - 4).ToArray())
            Invia(6)
        Loop
    End Sub

    ' ------------------------------------------- R8211 -------------------------------------------

    Private Sub R8211()
        Do
            Select Case Leggi()
                Case &HB0 : Invia(&HB0)
                Case &H50 : Invia(&H80)            ' 'P': status, ready
                Case &HFB : Invia(0)
                Case &HF5 : LeggiN(4) : LeggiN(7)  ' ID: 3 address bytes, 7, 7 bytes
                Case &HA7                          ' erase: 0xA7 0xD0
                    If Leggi() = &HD0 Then Cancella() : Invia(&H80)
                Case &H41                          ' 'A': a page, 2 address bytes and 128 bytes
                    Dim Da As Long = Numero(LeggiN(2))
                    Programma(Da, LeggiN(128))
                    Invia(&H80)
            End Select
        Loop
    End Sub

    ' --------------------------------- STM32 system bootloader ---------------------------------

    ''' <summary>Reads N bytes and their XOR; returns them, or Nothing when the XOR is wrong.</summary>
    Private Function LeggiConXor(ByVal N As Integer, Optional ByVal Somma As Byte = 0) As Byte()
        Dim Dati(N - 1) As Byte
        For i As Integer = 0 To N - 1
            Dati(i) = Leggi()
            Somma = Somma Xor Dati(i)
        Next
        Return If(Leggi() = Somma, Dati, Nothing)
    End Function

    Private Function Indirizzo() As Long
        Dim a = LeggiConXor(4)
        If a Is Nothing Then Invia(NAK) : Return -1
        Invia(ACK)
        Return (CLng(a(0)) << 24) Or (CLng(a(1)) << 16) Or (CLng(a(2)) << 8) Or a(3)
    End Function

    Private Sub Stm32()
        Dim Sincronizzata As Boolean = False
        Do
            Dim Comando As Byte = Leggi()
            ' There is no reset line: a 0x7F where a command is awaited starts the bootloader over.
            If Comando = &H7F Then
                Sincronizzata = True
                Invia(ACK)
                Continue Do
            End If
            If Not Sincronizzata Then Continue Do
            If Leggi() <> (Comando Xor &HFF) Then Invia(NAK) : Continue Do
            Select Case Comando
                Case &H1 ' Get Version
                    Invia(ACK, &H31, 0, 0, ACK)
                Case &H2 ' Get ID
                    Invia(ACK, 1, &H4, &H10, ACK)
                Case &H11 ' Read Memory
                    If Protetta Then Invia(NAK) : Continue Do
                    Invia(ACK)
                    Dim Da As Long = Indirizzo()
                    If Da < 0 Then Continue Do
                    Dim N As Byte = Leggi()
                    If Leggi() <> (N Xor &HFF) Then Invia(NAK) : Continue Do
                    Dim Risposta As New List(Of Byte) From {ACK}
                    For i As Integer = 0 To N
                        Risposta.Add(If(Flash.ContainsKey(Da + i), Flash(Da + i), CByte(&HFF)))
                    Next
                    Invia(Risposta.ToArray())
                Case &H31 ' Write Memory
                    If Protetta Then Invia(NAK) : Continue Do
                    Invia(ACK)
                    Dim Da As Long = Indirizzo()
                    If Da < 0 Then Continue Do
                    Dim N As Byte = Leggi()
                    Dim Dati = LeggiConXor(N + 1, N)
                    If Dati Is Nothing Then Invia(NAK) : Continue Do
                    Programma(Da, Dati)
                    Invia(ACK)
                Case &H43 ' Erase: 0xFF 0x00 is the mass erase
                    Invia(ACK)
                    Dim Pagine As Byte = Leggi()
                    If Pagine <> &HFF OrElse Leggi() <> 0 Then Invia(NAK) : Continue Do
                    Cancella()
                    Invia(ACK)
                Case &H44 ' Extended Erase: 0xFFFF 0x00 is the mass erase
                    Invia(ACK)
                    If LeggiConXor(2) Is Nothing Then Invia(NAK) : Continue Do
                    Cancella()
                    Invia(ACK)
                Case &H82 ' Readout Protect, then the chip restarts
                    Invia(ACK)
                    Protetta = True
                    Invia(ACK)
                    Sincronizzata = False
                Case &H92 ' Readout Unprotect erases the flash, then the chip restarts
                    Invia(ACK)
                    Cancella()
                    Protetta = False
                    Invia(ACK)
                    Sincronizzata = False
                Case &H73 ' Write Unprotect, then the chip restarts
                    Invia(ACK, ACK)
                    Sincronizzata = False
                Case Else
                    Invia(NAK)
            End Select
        Loop
    End Sub

End Module
