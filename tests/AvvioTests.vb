Imports CyriRia

Public Class AvvioTests

    <Fact>
    Public Sub FinestraCaricataDalleImpostazioni()
        ' Settings saved by Apri must reappear once the window loads: board index 12 is STM_100,
        ' port 2 is selected, and language 1 gives the English labels.
        Dim f = Apri(Scheda:=12, Porta:=2, Lingua:=1)
        Assert.Equal(17, f.cmbMicroprocessori.Items.Count)
        Assert.Equal("STM_100", f.cmbMicroprocessori.Text)
        Assert.Equal(2, f.tscPortaComPc.SelectedIndex)
        Assert.Equal("Microprocessor", Parte(f, "lblMicroprocessore").Text)
        Assert.True(f.cmbProtezioneSTM.Visible)
        f.Close()
    End Sub

End Class
