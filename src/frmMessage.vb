''' <summary>
''' Shows a short-lived message whose title, text and style are read from the shared values in
''' Variabili_Costanti, then closes itself. On load it fills both labels, brings the left and right
''' icon pair for the style to the front, and starts TimerMsg. The first tick stops the timer and
''' closes the form, so the message stays up for about one timer interval.
''' </summary>
Public Class frmMessage

    Private Sub TimerMsg_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerMsg.Tick

        '------------------------------------------------------------------------------
        '   INIZIO Chiudo il form
        '------------------------------------------------------------------------------
        TimerMsg.Enabled = False
        Me.Close()
        ' <--- !
        '------------------------------------------------------------------------------
        '   FINE Chiudo il form !
        '------------------------------------------------------------------------------

    End Sub

    Private Sub frmMessage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '------------------------------------------------------------------------------
        '   INIZIO Carica il form
        '------------------------------------------------------------------------------
        lblTitolo.Text = Variabili_Costanti.Titolo
        lblMessaggio.Text = Variabili_Costanti.Messaggio

        ' Tipo di messaggio
        Select Case Variabili_Costanti.Stile
            Case "0" : picInfo_SX.BringToFront() : picInfo_DX.BringToFront()
            Case "1" : picAlert_SX.BringToFront() : picAlert_DX.BringToFront()
            Case "2" : picError_SX.BringToFront() : picError_DX.BringToFront()
        End Select

        ' The timer starts only once the text and icons are in place, so the countdown covers the
        ' finished message.
        TimerMsg.Enabled = True

        ' <--- !
        '------------------------------------------------------------------------------
        '   FINE Carica il form !
        '------------------------------------------------------------------------------

    End Sub

End Class
