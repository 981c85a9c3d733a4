''' <summary>
''' Runs the program with no arguments and finds its new window titled "Vers." through xdotool. It
''' presses F1 there and expects the process to end within 15 seconds.
''' </summary>
Public Class EsciTests

    <Fact>
    Public Sub EsciTerminaIlProgramma()
        Dim Altre = Xdotool("search --onlyvisible --name ""Vers\.""")
        Using p = Avvia("")
            Dim Nuove As String() = {}
            Do While Nuove.Length = 0 AndAlso Not p.HasExited
                Threading.Thread.Sleep(200)
                Nuove = Xdotool("search --onlyvisible --name ""Vers\.""").Except(Altre).ToArray()
            Loop
            Xdotool("windowfocus --sync " & Nuove(0) & " key F1")
            Assert.True(p.WaitForExit(15000))
        End Using
    End Sub

End Class
