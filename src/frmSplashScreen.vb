' -----------------------------------------------------------------------------------------------
'   SPLASHSCREEN IN FORM PER EVITARE IL FADE OUT
' -----------------------------------------------------------------------------------------------
Public NotInheritable Class frmSplashScreen

    ' Si attiva quando il form viene mostrato per la prima volta...
    Private Sub frmSplashScreen_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Fa sì che lo SplashScreen venga disegnato prima di aprire il form successivo
        Me.Refresh()
        ' Shown fires once per form, so the next window opens once, after the logo is painted.
        frmTrasmetti.Show()
    End Sub

    ' In fase di apertura del form...
    Private Sub SplashScreen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' All three logos fill the whole form and only the matching one stays visible. Any value
        ' other than 0 or 1 shows the Assistenza logo.
        Select Case VERSIONE_PROGRAMMA

            Case 0 ' kernel
                picLogoKernel.Visible = True
                picLogoCylavio.Visible = False
                picLogoAssistenza.Visible = False
            Case 1 ' cylavio
                picLogoKernel.Visible = False
                picLogoCylavio.Visible = True
                picLogoAssistenza.Visible = False
            Case Else ' avanzato
                picLogoKernel.Visible = False
                picLogoCylavio.Visible = False
                picLogoAssistenza.Visible = True

        End Select

        ' Abilita gli stili visuali dell'applicazione
        Application.EnableVisualStyles()

    End Sub

End Class
