Imports CyriRia

''' <summary>
''' Depth first, each child before its own children, so controls nested inside panels of a dialog
''' are reached as well.
''' </summary>
Public Class ApriTests

    Private Shared Iterator Function Tutti(ByVal c As Control) As IEnumerable(Of Control)
        For Each Figlio As Control In c.Controls
            Yield Figlio
            For Each Nipote In Tutti(Figlio)
                Yield Nipote
            Next
        Next
    End Function

    <Fact>
    Public Sub ApriSalvaIlPercorso()
        Dim f = Apri(Scheda:=13)
        Dim Nome = Path.Combine(Path.GetTempPath(), "prova.s19")
        File.WriteAllText(Nome, "S9030000FC")
        Dim Filtro As String = Nothing
        ' The open-file dialog is modal, so PerformClick below returns only once it closes; this
        ' timer ticks inside the dialog's message loop and drives the dialog from there.
        Dim Scegli As New Timer With {.Interval = 300}
        AddHandler Scegli.Tick, Sub()
                                    Dim Dialogo = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso x.Text = "Apri File")
                                    If Dialogo Is Nothing Then Return
                                    Scegli.Stop()
                                    ' The exact-type check leaves out ComboBox subclasses; the
                                    ' first plain one holds the file-type filter, and the second
                                    ' takes the file name.
                                    Dim Elenchi = Tutti(Dialogo).OfType(Of ComboBox).Where(Function(c) c.GetType() Is GetType(ComboBox)).ToList()
                                    Filtro = Elenchi(0).Text
                                    Elenchi(1).Text = Nome
                                    Tutti(Dialogo).OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                                End Sub
        Scegli.Start()
        f.tsmApri.PerformClick()
        ' An S20 filter is expected for board 13 even though an .s19 file is chosen.
        Assert.Equal("File S20 (*.S20)", Filtro)
        Assert.Equal(Nome, CyriRia.My.MySettings.Default.DirectoryApri)
        Assert.Equal(Nome, Parte(f, "lblNomeFile").Text)
        f.Close()
    End Sub

End Class
