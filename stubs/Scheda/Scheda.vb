' Stand-in for the boards on the serial line, which are devices that are not here. It opens the
' board's end of a socat pseudo-terminal pair and answers as the board's serial bootloader does, as
' far as the program sends and waits for. It keeps the flash contents and writes what was
' programmed to a file, one line per run of addresses: "address bytes" in hex.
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
        If Argomenti(1).StartsWith("STM") Then Stm32()
    End Sub

    Private Function Leggi() As Byte
        Do
            Try
                Dim b As Integer = Porta.ReadByte()
                If b >= 0 Then Return CByte(b)
            Catch ex As IOException
                ' The program closed its end: wait for it to open it again; the end of the pair ends it.
                If Not File.Exists(Percorso) Then End
                Porta = New FileStream(Percorso, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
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

    Private Sub Programma(ByVal Indirizzo As Long, ByVal Dati As IList(Of Byte))
        For i As Integer = 0 To Dati.Count - 1
            Flash(Indirizzo + i) = Dati(i)
        Next
        Scrivi()
    End Sub

    Private Sub Cancella()
        Flash.Clear()
        Scrivi()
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
