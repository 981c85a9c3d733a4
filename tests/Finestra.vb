Imports CyriRia

''' <summary>Opens frmTrasmetti as the program does, from saved settings, and reads its parts.</summary>
Public Module Finestra

    Public Function Apri(Optional ByVal Scheda As Integer = 12, Optional ByVal Porta As Integer = 0, Optional ByVal Lingua As Integer = 0) As frmTrasmetti
        Dim Impostazioni = CyriRia.My.MySettings.Default
        Impostazioni.Microprocessore = Scheda
        Impostazioni.PortaComPC = Porta
        Impostazioni.LinguaPC = Lingua
        Impostazioni.Tema = 0
        Impostazioni.Icone = 0
        Impostazioni.Save()
        Dim f As New frmTrasmetti
        f.Show()
        Application.DoEvents()
        Return f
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

    Public Sub Xdotool(ByVal Argomenti As String)
        Using p = Process.Start(New ProcessStartInfo("xdotool", Argomenti) With {.UseShellExecute = False})
            p.WaitForExit(30000)
        End Using
    End Sub

End Module
