' Fills an about box when the form loads. The caption and version line join localized resource
' strings with assembly info, and the edition constant picks which logo, web link text and contact
' details appear. The OK button closes the form, and clicking the link label passes a web address
' to Process.Start.
Imports System.Drawing
Imports System.Diagnostics
Imports System.Reflection

Public Class frmInfo
    Private Sub frmInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = Funzioni_Programma.SceltaIconaForm
        Dim ApplicationTitle As String

        ' When the assembly's Title attribute is empty, the caption falls back to the assembly
        ' name without its extension, so it still names the program.
        If My.Application.Info.Title <> "" Then
            ApplicationTitle = My.Application.Info.Title
        Else
            ApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        ' Resource entry 107 supplies the caption prefix, and the title follows it after a space.
        Me.Text = String.Format(Variabili_Costanti.ResourcesLang(107) & " {0}", ApplicationTitle)

        ' Only 0 selects this edition, and any other value selects the Cylavio one. Both logos
        ' sit at the same spot, so exactly one must stay visible.
        If Variabili_Costanti.VERSIONE_PROGRAMMA = 0 Then
            picSfondoKernel.Visible = True
            picSfondoCylavio.Visible = False

            LinkLabelWebSite.Text = "www.alfainformatica.example"
            LabelCompanyName.Text = "Alfa Informatica s.r.l."
            TextBoxDescription.Text = "Alfa Informatica s.r.l." & vbCrLf & String.Empty & vbCrLf & _
                "Via Roma n^ 1" & vbCrLf & _
                "00100 Città - ITALY" & vbCrLf & _
                "Tel : 000/000000" & vbCrLf & _
                "Fax : 000/000001"
        Else
            ' Se versione Cylavio
            picSfondoKernel.Visible = False
            picSfondoCylavio.Visible = True

            LinkLabelWebSite.Text = "www.cylavio.example"
            LabelCompanyName.Text = "Cylavio Industrial s.p.a."
            TextBoxDescription.Text = "Cylavio Industrial s.p.a." & vbCrLf & String.Empty & vbCrLf & _
                "Via Verdi n^ 2" & vbCrLf & _
                "00200 Paese [XX] - ITALY" & vbCrLf & _
                "Tel : +39 000 000000" & vbCrLf & _
                "Fax : +39 000 000001"
        End If

        LabelProductName.Text = My.Application.Info.ProductName
        ' Resource entry 108 is the version label prefix, followed by the full version number.
        LabelVersion.Text = String.Format(Variabili_Costanti.ResourcesLang(108) & " {0}", My.Application.Info.Version.ToString)
        LabelData.Text = "Data " & My.Application.Info.Copyright
        ' This runs after the edition branch, so the label shows the assembly's company name
        ' whichever edition is active.
        LabelCompanyName.Text = My.Application.Info.CompanyName

    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    Private Sub LinkLabelWebSite_LinkClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkLabelWebSite.LinkClicked
        ' The address is fixed here and is not read from the link label's text.
        System.Diagnostics.Process.Start("http://www.alfainformatica.example")
    End Sub

End Class
