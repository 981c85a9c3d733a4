Public Class EsciTests

    <Fact>
    Public Sub EsciTerminaIlProgramma()
        Using p = Avvia("")
            Xdotool("search --sync --onlyvisible --name ""Vers\."" windowfocus --sync key F1")
            Assert.True(p.WaitForExit(15000))
        End Using
    End Sub

End Class
