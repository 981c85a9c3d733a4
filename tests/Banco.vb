''' <summary>
''' socat and the stand-in board on COM1 in a new folder, which becomes the current one; the
''' program reaches it there as the port COM1.
''' </summary>
Public Class Banco
    Implements IDisposable

    Public ReadOnly Cartella As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
    Private ReadOnly Processi As New List(Of Process)

    Public Shared ReadOnly Radice As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../.."))

    Public Sub New(ByVal Scheda As String)
        Directory.CreateDirectory(Cartella)
        Environment.CurrentDirectory = Cartella
        Avvia("socat", "pty,raw,echo=0,link=COM1 pty,raw,echo=0,link=BOARD1")
        Do Until File.Exists("COM1") AndAlso File.Exists("BOARD1")
            Threading.Thread.Sleep(50)
        Loop
        ' Holding the program's end open keeps the pair alive while the program reopens it.
        Avvia("bash", "-c ""exec 3<>COM1; sleep 600""")
        If Scheda Is Nothing Then Return
        Avvia("mono", Path.Combine(Radice, "stubs/Scheda/bin/Debug/net48/Scheda.exe") & " BOARD1 " & Scheda & " flash.txt")
        Do Until File.Exists("flash.txt")
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>
    ''' In place of the stand-in board: answers every byte with the bootloader's ACK up to the
    ''' first byte of a Write Memory command (0x31), then answers nothing more, as a board that
    ''' stops in the middle.
    ''' </summary>
    Public Sub AckFinoAllaScrittura()
        Dim Lettura As New FileStream(Path.Combine(Cartella, "BOARD1"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
        Dim Scrittura As New FileStream(Path.Combine(Cartella, "BOARD1"), FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
        Dim Scheda As New Threading.Thread(Sub()
                                               Try
                                                   Dim c As Integer
                                                   Do Until c = &H31
                                                       c = Lettura.ReadByte()
                                                       Scrittura.WriteByte(&H79)
                                                       Scrittura.Flush()
                                                   Loop
                                                   Lettura.CopyTo(Stream.Null)
                                               Catch ex As IOException
                                               End Try
                                           End Sub) With {.IsBackground = True}
        Scheda.Start()
    End Sub

    Private Sub Avvia(ByVal Nome As String, ByVal Argomenti As String)
        Processi.Add(Process.Start(New ProcessStartInfo(Nome, Argomenti) With {.UseShellExecute = False, .WorkingDirectory = Cartella}))
    End Sub

    ''' <summary>What the stand-in board holds, as it writes it.</summary>
    Public Function Memoria() As String()
        Return File.ReadAllLines(Path.Combine(Cartella, "flash.txt"))
    End Function

    ''' <summary>The bytes of an S-record or Intel-HEX file at their addresses, in the board's form.</summary>
    Public Shared Function Atteso(ByVal NomeFile As String) As String()
        Dim Celle As New SortedDictionary(Of Long, String)
        Dim Base As Long = 0
        For Each Riga In File.ReadAllLines(NomeFile)
            Dim Da As Long, Dati As String = ""
            If Riga.StartsWith(":") Then
                If Riga.Substring(7, 2) = "04" Then Base = Convert.ToInt64(Riga.Substring(9, 4), 16) << 16
                If Riga.Substring(7, 2) <> "00" Then Continue For
                Da = Base + Convert.ToInt64(Riga.Substring(3, 4), 16)
                Dati = Riga.Substring(9, Riga.Length - 11)
            ElseIf "123".Contains(Riga(1)) Then
                Dim Cifre = 2 * (Val(Riga(1)) + 1)
                Da = Convert.ToInt64(Riga.Substring(4, Cifre), 16)
                Dati = Riga.Substring(4 + Cifre, Riga.Length - 6 - Cifre)
            End If
            For i = 0 To Dati.Length \ 2 - 1
                If Dati.Substring(2 * i, 2) <> "FF" Then Celle(Da + i) = Dati.Substring(2 * i, 2)
            Next
        Next
        Dim Righe As New List(Of String)
        Dim Prossimo As Long = -1
        For Each Cella In Celle
            If Cella.Key <> Prossimo Then Righe.Add(Cella.Key.ToString("X8") & " ")
            Righe(Righe.Count - 1) &= Cella.Value
            Prossimo = Cella.Key + 1
        Next
        Return Righe.ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p In Processi
            If Not p.HasExited Then p.Kill()
            p.WaitForExit()
        Next
        Environment.CurrentDirectory = Radice
    End Sub

End Class
