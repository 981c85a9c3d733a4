Imports CyriRia

''' <summary>Opens frmTrasmetti as the program does, from saved settings, and reads its parts.</summary>
Public Module Finestra

    Public Function Apri(Optional ByVal Scheda As Integer = 12, Optional ByVal Porta As Integer = 0, Optional ByVal Lingua As Integer = 0, Optional ByVal NomeFile As String = "") As frmTrasmetti
        Dim Impostazioni = CyriRia.My.MySettings.Default
        Impostazioni.DirectoryApri = NomeFile
        Impostazioni.Microprocessore = Scheda
        Impostazioni.PortaComPC = Porta
        Impostazioni.LinguaPC = Lingua
        Impostazioni.Tema = 0
        Impostazioni.Icone = 0
        Impostazioni.Save()
        Dim f As New frmTrasmetti
        f.Show()
        Application.DoEvents()
        ' The program's folder, which holds Boot\, is here the tests' folder, not the runner's.
        Variabili_Costanti.WorkDirectory = AppDomain.CurrentDomain.BaseDirectory
        Return f
    End Function

    ''' <summary>A file of tests/dati.</summary>
    Public Function Dato(ByVal Nome As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dati", Nome)
    End Function

    Public Function Parte(ByVal f As Form, ByVal Nome As String) As Object
        Return f.GetType().GetField("_" & Nome, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
    End Function

End Module

''' <summary>Runs the program as its users do, in its own process.</summary>
Public Module Programma

    Public Function Avvia(ByVal Argomenti As String, Optional ByVal Cartella As String = Nothing) As Process
        Dim Info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CyriRia.exe") & """ " & Argomenti)
        Info.UseShellExecute = False
        Info.WorkingDirectory = If(Cartella, AppDomain.CurrentDomain.BaseDirectory)
        Return Process.Start(Info)
    End Function

    Public Function Xdotool(ByVal Argomenti As String) As String()
        Using p = Process.Start(New ProcessStartInfo("xdotool", Argomenti) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim Uscita = p.StandardOutput.ReadToEnd()
            p.WaitForExit(30000)
            Return Uscita.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

End Module

''' <summary>A transfer started from the window, as the user starts it.</summary>
Public Module Trasmissione

    ''' <summary>
    ''' Clicks Trasmetti Programma and pumps the window, calling Durante on the way, until the
    ''' result box comes; closes it and returns its message and title.
    ''' </summary>
    Public Function Trasmetti(ByVal f As frmTrasmetti, Optional ByVal Durante As Action = Nothing) As String()
        Dim Risultato() As String = Nothing
        Dim Sonda As New Timer With {.Interval = 50}
        AddHandler Sonda.Tick, Sub()
                                   If Durante IsNot Nothing Then Durante()
                                   Dim Box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.GetType().Name.Contains("MessageBox"))
                                   If Box Is Nothing Then Return
                                   Sonda.Stop()
                                   Risultato = {Variabili_Costanti.Messaggio, Variabili_Costanti.Titolo}
                                   Box.Close()
                               End Sub
        Sonda.Start()
        f.tsmTxProgramma.PerformClick()
        Dim Limite = Now.AddMinutes(2)
        Do Until Risultato IsNot Nothing AndAlso f.tsmTxProgramma.Enabled OrElse Now > Limite
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Sonda.Dispose()
        Return Risultato
    End Function

End Module
