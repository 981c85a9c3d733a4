Partial Public Class frmTrasmetti
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' The Ritardo M91 menu is shown only while M91 is chosen.
    ''' </summary>
    Private Sub ViewRit()
        tsmRitardoM91.Visible = (cmbMicroprocessori.Text = "M91")
        ToolStripSeparator1.Visible = tsmRitardoM91.Visible
    End Sub

    ''' <summary>
    ''' Every text of the window in the language of My.Settings.LinguaPC. FlgAvvio is True at load,
    ''' where the protection list is filled afterwards; otherwise its entries are written again.
    ''' </summary>
    Private Sub AggiornaLingua(ByVal FlgAvvio As Boolean)
        tsmFile.Text = ResourcesLang(2000)
        tsmApri.Text = ResourcesLang(2001)
        tsmEsci.Text = ResourcesLang(2002)
        tsmProgetto.Text = ResourcesLang(2003)
        tsmTxProgramma.Text = ResourcesLang(2004)
        tsmRitardoM91.Text = ResourcesLang(2005)
        tsmOpzioni.Text = ResourcesLang(2006)
        tsmTema.Text = ResourcesLang(2007)
        tsmTemaOffice2010Blue.Text = ResourcesLang(2008)
        tsmTemaOffice2010Silver.Text = ResourcesLang(2009)
        tsmTemaOffice2010Black.Text = ResourcesLang(2010)
        tsmTemaSparkleOrange.Text = ResourcesLang(2011)
        tsmTemaSparklePurple.Text = ResourcesLang(2012)
        tsmTemaSparkleBlue.Text = ResourcesLang(2013)
        tsmTemaProfessionalSystem.Text = ResourcesLang(2014)
        tsmTemaProfessionalOffice2003.Text = ResourcesLang(2015)
        tsmLinguaPC.Text = ResourcesLang(2016)
        tsmItaliano.Text = ResourcesLang(2017)
        tsmInglese.Text = ResourcesLang(2018)
        tsmPortaComPc.Text = ResourcesLang(2019)
        tsmIcone.Text = ResourcesLang(2020)
        tsmInfo.Text = ResourcesLang(2021)
        tsbEsci.Text = ResourcesLang(2022)
        tsbApri.Text = ResourcesLang(2023)
        tsbTxProgramma.Text = ResourcesLang(2024)
        ' The icon sizes keep their order: 0 large, 1 small.
        Dim Icone As Integer = tscIcone.SelectedIndex
        tscIcone.Items(0) = ResourcesLang(2025)
        tscIcone.Items(1) = ResourcesLang(2026)
        tscIcone.SelectedIndex = Icone

        If Not FlgAvvio Then
            Dim Scelta As Integer = cmbProtezioneSTM.SelectedIndex
            Dim Voci() As String = VociProtezione()
            For i As Integer = 0 To Voci.Length - 1
                cmbProtezioneSTM.Items(i) = Voci(i)
            Next
            cmbProtezioneSTM.SelectedIndex = Scelta
            lblNo.Text = "2 = " & ResourcesLang(1124)
        End If

        AggiornaTestiTrasmissione()
    End Sub

    ''' <summary>
    ''' The status texts of the current choices: the theme and the icon size.
    ''' </summary>
    Private Sub AggiornaStatusStripMain()
        For Each Voce As ToolStripItem In tsmTema.DropDownItems
            If TypeOf Voce Is ToolStripMenuItem AndAlso DirectCast(Voce, ToolStripMenuItem).Checked Then
                tssTema.Text = ResourcesLang(2027) & " : " & Voce.Text.Replace("&", "")
            End If
        Next
        tssIcone.Text = ResourcesLang(2020).Replace("&", "") & " : " & tscIcone.Text
    End Sub

    ''' <summary>
    ''' During a transfer the transfer, file and option commands and the two lists are off and
    ''' Annulla is on; afterwards the reverse.
    ''' </summary>
    Private Sub AbiPulsantiTrasmissione(ByVal Abilita As Boolean)
        tsmTxProgramma.Enabled = Abilita
        tsbTxProgramma.Enabled = Abilita
        tsmApri.Enabled = Abilita
        tsbApri.Enabled = Abilita
        tsmOpzioni.Enabled = Abilita
        tsmRitardoM91.Enabled = Abilita
        cmbMicroprocessori.Enabled = Abilita
        cmbProtezioneSTM.Enabled = Abilita
        btnAnnulla.Enabled = Not Abilita
    End Sub

    ''' <summary>
    ''' Toolbar images large for 0, small for 1.
    ''' </summary>
    Private Sub AggiornaIcone(ByVal Dimensione As Integer)
        ToolStripVariabile.ImageScalingSize = If(Dimensione = 0, New Size(32, 32), New Size(16, 16))
    End Sub

    ''' <summary>
    ''' As AggiornaBoot for the system path: the chosen file, and whether it exists.
    ''' </summary>
    Public Function AggiornaSistemaOperativo() As Boolean
        ValByteTX = 0
        ValByteTotali = 0
        NomeFileSys = NomeFileProg
        Return FileEsiste(NomeFileSys)
    End Function

    ''' <summary>
    ''' The board's boot module as S-records, from Boot\&lt;board&gt;.s19 beside the program.
    ''' </summary>
    Private Sub BootFile(ByVal Scheda As String)
        BootArray = New List(Of String)(IO.File.ReadAllLines(IO.Path.Combine(WorkDirectory, "Boot", Scheda & ".s19")))
    End Sub

    ''' <summary>
    ''' The M91 boot as hex digits, from Boot\M91.txt beside the program.
    ''' </summary>
    Private Sub BootFileFujitsu()
        BootArray = New List(Of String)(IO.File.ReadAllLines(IO.Path.Combine(WorkDirectory, "Boot", "M91.txt")))
    End Sub

    Private Sub cmbMicroprocessori_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbMicroprocessori.SelectedIndexChanged
        If FlgOnLoad Then
            My.Settings.Microprocessore = cmbMicroprocessori.SelectedIndex
            My.Settings.Save()
        End If
        ViewRit()
        lblProtezioneSTM.Visible = cmbMicroprocessori.Text.Contains("STM")
        cmbProtezioneSTM.Visible = lblProtezioneSTM.Visible
    End Sub

    Private Sub cmbProtezioneSTM_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbProtezioneSTM.SelectedIndexChanged
        If FlgOnLoad Then
            My.Settings.ProtezioneSTM = cmbProtezioneSTM.SelectedIndex
            My.Settings.Save()
        End If
    End Sub

    Private Sub tsmInfo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmInfo.Click
        frmInfo.ShowDialog()
    End Sub

End Class
