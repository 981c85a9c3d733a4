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
