Imports CyriRia
Imports ComponentFactory.Krypton.Toolkit

Public Class FinestraTests

    <Fact>
    Public Sub SceltaSchedaSalvataMostraProtezioneERitardo()
        ' Board 0 leaves the STM protection box hidden; index 10, the M91 board in other tests,
        ' shows the M91 delay menu instead; index 13 shows the box and its label.
        Dim f = Apri(Scheda:=0)
        Assert.False(f.cmbProtezioneSTM.Visible)
        ' Choosing a board is saved to the settings at once, with no separate save step.
        f.cmbMicroprocessori.SelectedIndex = 10
        Assert.Equal(10, CyriRia.My.MySettings.Default.Microprocessore)
        ' Available rather than Visible: a ToolStripItem reports Visible as false while its menu
        ' is closed, whereas Available gives the state that was set.
        Assert.True(f.tsmRitardoM91.Available)
        Assert.False(f.cmbProtezioneSTM.Visible)
        f.cmbMicroprocessori.SelectedIndex = 13
        Assert.False(f.tsmRitardoM91.Available)
        Assert.True(f.cmbProtezioneSTM.Visible)
        Assert.True(Parte(f, "lblProtezioneSTM").Visible)
        f.cmbProtezioneSTM.SelectedIndex = 3
        Assert.Equal(3, CyriRia.My.MySettings.Default.ProtezioneSTM)
        f.Close()
    End Sub

    <Fact>
    Public Sub TemaScelto()
        Dim f = Apri()
        ' The theme choice must reach the Krypton palette manager, the menu check marks (only the
        ' chosen item stays checked), and the saved setting 5 with its status text.
        f.tsmTemaSparkleBlue.PerformClick()
        Assert.Equal(PaletteModeManager.SparkleBlue, f.DLC_Manager.GlobalPaletteMode)
        Assert.True(f.tsmTemaSparkleBlue.Checked)
        Assert.False(f.tsmTemaOffice2010Blue.Checked)
        Assert.Equal(5, CyriRia.My.MySettings.Default.Tema)
        Assert.Equal("Tema del Programma : Scuro con Effetti Blu", f.tssTema.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub LinguaCambiaOgniTesto()
        Dim f = Apri(Lingua:=0)
        ' One click must retranslate menus, labels, combo items, the status strip and the window
        ' title alike.
        f.tsmInglese.PerformClick()
        Assert.Equal(1, CyriRia.My.MySettings.Default.LinguaPC)
        Assert.Equal("&Options", f.tsmOpzioni.Text)
        Assert.Equal("File to Send", Parte(f, "lblFile").Text)
        ' Item 1 of the protection box is read protection, the index the protection test selects.
        Assert.Equal("p = Read Protection", f.cmbProtezioneSTM.Items(1))
        Assert.Equal("Program Theme : Blue", f.tssTema.Text)
        Assert.StartsWith("Microprocessor Programming", f.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub PortaIconeRitardoSalvati()
        Dim f = Apri()
        f.tscPortaComPc.SelectedIndex = 4
        f.tscIcone.SelectedIndex = 1
        f.tscRitardoM91.SelectedIndex = 1
        Dim Impostazioni = CyriRia.My.MySettings.Default
        Assert.Equal({4, 1, 1}, {Impostazioni.PortaComPC, Impostazioni.Icone, Impostazioni.RitardoM91})
        ' Icon index 1 means small icons: the toolbar scales its images to 16 by 16.
        Assert.Equal(New Drawing.Size(16, 16), f.ToolStripVariabile.ImageScalingSize)
        Assert.Equal("Icone : Piccole", f.tssIcone.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub InfoComeDialogo()
        Dim f = Apri()
        Dim Versione As String = Nothing
        ' tsmInfo opens frmInfo as a modal dialog, so PerformClick returns only after this timer
        ' has read the version and pressed OK.
        Dim Chiudi As New Timer With {.Interval = 200}
        AddHandler Chiudi.Tick, Sub()
                                    Dim Info = Application.OpenForms.OfType(Of frmInfo).FirstOrDefault()
                                    If Info Is Nothing Then Return
                                    Chiudi.Stop()
                                    Versione = Info.LabelVersion.Text
                                    Info.OKButton.PerformClick()
                                End Sub
        Chiudi.Start()
        f.tsmInfo.PerformClick()
        Assert.Equal("Versione 1.0.0.0", Versione)
        Assert.Empty(Application.OpenForms.OfType(Of frmInfo))
        f.Close()
    End Sub

End Class
