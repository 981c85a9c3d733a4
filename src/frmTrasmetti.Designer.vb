Partial Class frmTrasmetti
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTrasmetti))
        Me.PanelTrasmetti = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.cmbProtezioneSTM = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblNo = New System.Windows.Forms.Label
        Me.picTrasmetti = New System.Windows.Forms.PictureBox
        Me.lblProtezioneSTM = New System.Windows.Forms.Label
        Me.lblMicroprocessore = New System.Windows.Forms.Label
        Me.ToolStripVariabile = New System.Windows.Forms.ToolStrip
        Me.tsbEsci = New System.Windows.Forms.ToolStripButton
        Me.tsbApri = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbTxProgramma = New System.Windows.Forms.ToolStripButton
        Me.tssTema = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.tssIcone = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cmbMicroprocessori = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.MenuStripMain = New System.Windows.Forms.MenuStrip
        Me.tsmFile = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmApri = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmEsci = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmProgetto = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmTxProgramma = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmRitardoM91 = New System.Windows.Forms.ToolStripMenuItem
        Me.tscRitardoM91 = New System.Windows.Forms.ToolStripComboBox
        Me.tsmOpzioni = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmTema = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmTemaOffice2010Blue = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmTemaOffice2010Silver = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmTemaOffice2010Black = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator54 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmTemaSparkleOrange = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmTemaSparklePurple = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmTemaSparkleBlue = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator55 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmTemaProfessionalSystem = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmTemaProfessionalOffice2003 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmLinguaPC = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmItaliano = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmInglese = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmPolacco = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmTedesco = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmPortaComPc = New System.Windows.Forms.ToolStripMenuItem
        Me.tscPortaComPc = New System.Windows.Forms.ToolStripComboBox
        Me.tsmIcone = New System.Windows.Forms.ToolStripMenuItem
        Me.tscIcone = New System.Windows.Forms.ToolStripComboBox
        Me.tsmQuestion = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator45 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.lblNomeFile = New System.Windows.Forms.Label
        Me.lblValByteTx = New System.Windows.Forms.Label
        Me.lblValByteTotali = New System.Windows.Forms.Label
        Me.lblPercentuale = New System.Windows.Forms.Label
        Me.lblStato = New System.Windows.Forms.Label
        Me.lblFile = New System.Windows.Forms.Label
        Me.lblByteTx = New System.Windows.Forms.Label
        Me.lblByteTotali = New System.Windows.Forms.Label
        Me.StatusStrip = New System.Windows.Forms.StatusStrip
        Me.tssLabelStato = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel13 = New System.Windows.Forms.ToolStripStatusLabel
        Me.tssLabelFlag = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel15 = New System.Windows.Forms.ToolStripStatusLabel
        Me.tssLabelCOM = New System.Windows.Forms.ToolStripStatusLabel
        Me.pBar = New System.Windows.Forms.ProgressBar
        Me.btnAnnulla = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.TimerTesti = New System.Windows.Forms.Timer(Me.components)
        Me.DLC_Manager = New ComponentFactory.Krypton.Toolkit.KryptonManager(Me.components)
        Me.ToolTipHelp = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.PanelTrasmetti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelTrasmetti.SuspendLayout()
        CType(Me.cmbProtezioneSTM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTrasmetti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripVariabile.SuspendLayout()
        CType(Me.cmbMicroprocessori, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStripMain.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelTrasmetti
        '
        Me.PanelTrasmetti.Controls.Add(Me.cmbProtezioneSTM)
        Me.PanelTrasmetti.Controls.Add(Me.lblNo)
        Me.PanelTrasmetti.Controls.Add(Me.picTrasmetti)
        Me.PanelTrasmetti.Controls.Add(Me.lblProtezioneSTM)
        Me.PanelTrasmetti.Controls.Add(Me.lblMicroprocessore)
        Me.PanelTrasmetti.Controls.Add(Me.ToolStripVariabile)
        Me.PanelTrasmetti.Controls.Add(Me.tssTema)
        Me.PanelTrasmetti.Controls.Add(Me.tssIcone)
        Me.PanelTrasmetti.Controls.Add(Me.cmbMicroprocessori)
        Me.PanelTrasmetti.Controls.Add(Me.MenuStripMain)
        Me.PanelTrasmetti.Controls.Add(Me.lblNomeFile)
        Me.PanelTrasmetti.Controls.Add(Me.lblValByteTx)
        Me.PanelTrasmetti.Controls.Add(Me.lblValByteTotali)
        Me.PanelTrasmetti.Controls.Add(Me.lblPercentuale)
        Me.PanelTrasmetti.Controls.Add(Me.lblStato)
        Me.PanelTrasmetti.Controls.Add(Me.lblFile)
        Me.PanelTrasmetti.Controls.Add(Me.lblByteTx)
        Me.PanelTrasmetti.Controls.Add(Me.lblByteTotali)
        Me.PanelTrasmetti.Controls.Add(Me.StatusStrip)
        Me.PanelTrasmetti.Controls.Add(Me.pBar)
        Me.PanelTrasmetti.Controls.Add(Me.btnAnnulla)
        Me.PanelTrasmetti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelTrasmetti.Location = New System.Drawing.Point(0, 0)
        Me.PanelTrasmetti.Name = "PanelTrasmetti"
        Me.PanelTrasmetti.PanelBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelClient
        Me.PanelTrasmetti.Size = New System.Drawing.Size(779, 379)
        Me.PanelTrasmetti.TabIndex = 0
        '
        'cmbProtezioneSTM
        '
        Me.cmbProtezioneSTM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProtezioneSTM.DropDownWidth = 160
        Me.cmbProtezioneSTM.Location = New System.Drawing.Point(221, 217)
        Me.cmbProtezioneSTM.Name = "cmbProtezioneSTM"
        Me.cmbProtezioneSTM.Size = New System.Drawing.Size(254, 24)
        Me.cmbProtezioneSTM.StateCommon.ComboBox.Content.Font = New System.Drawing.Font("Century Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbProtezioneSTM.StateCommon.ComboBox.Content.Padding = New System.Windows.Forms.Padding(0)
        Me.cmbProtezioneSTM.StateCommon.Item.Content.ShortText.Font = New System.Drawing.Font("Century Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbProtezioneSTM.StateCommon.Item.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.cmbProtezioneSTM.StateCommon.Item.Content.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.cmbProtezioneSTM.StateNormal.Item.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.cmbProtezioneSTM.StateNormal.Item.Content.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.cmbProtezioneSTM.TabIndex = 134
        '
        'lblNo
        '
        Me.lblNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNo.Image = CType(resources.GetObject("lblNo.Image"), System.Drawing.Image)
        Me.lblNo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblNo.Location = New System.Drawing.Point(221, 218)
        Me.lblNo.Name = "lblNo"
        Me.lblNo.Size = New System.Drawing.Size(254, 22)
        Me.lblNo.TabIndex = 133
        Me.lblNo.Text = "2 = PROTEZIONE TOTALE"
        Me.lblNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picTrasmetti
        '
        Me.picTrasmetti.BackColor = System.Drawing.Color.Transparent
        Me.picTrasmetti.BackgroundImage = CType(resources.GetObject("picTrasmetti.BackgroundImage"), System.Drawing.Image)
        Me.picTrasmetti.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.picTrasmetti.Location = New System.Drawing.Point(340, 155)
        Me.picTrasmetti.Name = "picTrasmetti"
        Me.picTrasmetti.Size = New System.Drawing.Size(135, 46)
        Me.picTrasmetti.TabIndex = 131
        Me.picTrasmetti.TabStop = False
        '
        'lblProtezioneSTM
        '
        Me.lblProtezioneSTM.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblProtezioneSTM.BackColor = System.Drawing.Color.Gainsboro
        Me.lblProtezioneSTM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblProtezioneSTM.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProtezioneSTM.ForeColor = System.Drawing.Color.Black
        Me.lblProtezioneSTM.Image = CType(resources.GetObject("lblProtezioneSTM.Image"), System.Drawing.Image)
        Me.lblProtezioneSTM.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblProtezioneSTM.Location = New System.Drawing.Point(16, 207)
        Me.lblProtezioneSTM.Name = "lblProtezioneSTM"
        Me.lblProtezioneSTM.Size = New System.Drawing.Size(199, 45)
        Me.lblProtezioneSTM.TabIndex = 129
        Me.lblProtezioneSTM.Text = "Protezione STM"
        Me.lblProtezioneSTM.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblProtezioneSTM.Visible = False
        '
        'lblMicroprocessore
        '
        Me.lblMicroprocessore.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblMicroprocessore.BackColor = System.Drawing.Color.Gainsboro
        Me.lblMicroprocessore.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMicroprocessore.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMicroprocessore.ForeColor = System.Drawing.Color.Black
        Me.lblMicroprocessore.Image = CType(resources.GetObject("lblMicroprocessore.Image"), System.Drawing.Image)
        Me.lblMicroprocessore.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblMicroprocessore.Location = New System.Drawing.Point(16, 51)
        Me.lblMicroprocessore.Name = "lblMicroprocessore"
        Me.lblMicroprocessore.Size = New System.Drawing.Size(199, 45)
        Me.lblMicroprocessore.TabIndex = LOAD_LEN
        Me.lblMicroprocessore.Text = "Microprocessore"
        Me.lblMicroprocessore.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripVariabile
        '
        Me.ToolStripVariabile.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStripVariabile.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStripVariabile.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripVariabile.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStripVariabile.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbEsci, Me.tsbApri, Me.ToolStripSeparator4, Me.tsbTxProgramma})
        Me.ToolStripVariabile.Location = New System.Drawing.Point(405, 54)
        Me.ToolStripVariabile.Name = "ToolStripVariabile"
        Me.ToolStripVariabile.Size = New System.Drawing.Size(326, 39)
        Me.ToolStripVariabile.TabIndex = 13
        '
        'tsbEsci
        '
        Me.tsbEsci.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.tsbEsci.Image = CType(resources.GetObject("tsbEsci.Image"), System.Drawing.Image)
        Me.tsbEsci.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbEsci.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEsci.Name = "tsbEsci"
        Me.tsbEsci.Size = New System.Drawing.Size(86, 36)
        Me.tsbEsci.Text = "Esci [F1]"
        Me.tsbEsci.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tsbApri
        '
        Me.tsbApri.Image = CType(resources.GetObject("tsbApri.Image"), System.Drawing.Image)
        Me.tsbApri.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbApri.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbApri.Name = "tsbApri"
        Me.tsbApri.Size = New System.Drawing.Size(88, 36)
        Me.tsbApri.Text = "Apri [F2]"
        Me.tsbApri.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        '
        'tsbTxProgramma
        '
        Me.tsbTxProgramma.Image = CType(resources.GetObject("tsbTxProgramma.Image"), System.Drawing.Image)
        Me.tsbTxProgramma.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbTxProgramma.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbTxProgramma.Name = "tsbTxProgramma"
        Me.tsbTxProgramma.Size = New System.Drawing.Size(143, 36)
        Me.tsbTxProgramma.Text = "Tx Programma [F3]"
        Me.tsbTxProgramma.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tssTema
        '
        Me.tssTema.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.tssTema.Location = New System.Drawing.Point(221, 306)
        Me.tssTema.Name = "tssTema"
        Me.tssTema.Size = New System.Drawing.Size(181, 20)
        Me.tssTema.TabIndex = 125
        Me.tssTema.Values.Image = CType(resources.GetObject("tssTema.Values.Image"), System.Drawing.Image)
        Me.tssTema.Values.Text = "Tema del Programma : Nero"
        '
        'tssIcone
        '
        Me.tssIcone.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.tssIcone.Location = New System.Drawing.Point(16, 306)
        Me.tssIcone.Name = "tssIcone"
        Me.tssIcone.Size = New System.Drawing.Size(105, 20)
        Me.tssIcone.TabIndex = 124
        Me.tssIcone.Values.Image = CType(resources.GetObject("tssIcone.Values.Image"), System.Drawing.Image)
        Me.tssIcone.Values.Text = "Icone : Piccole"
        '
        'cmbMicroprocessori
        '
        Me.cmbMicroprocessori.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMicroprocessori.DropDownWidth = 160
        Me.cmbMicroprocessori.Location = New System.Drawing.Point(221, 61)
        Me.cmbMicroprocessori.Name = "cmbMicroprocessori"
        Me.cmbMicroprocessori.Size = New System.Drawing.Size(160, 24)
        Me.cmbMicroprocessori.StateCommon.ComboBox.Content.Font = New System.Drawing.Font("Century Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMicroprocessori.StateCommon.ComboBox.Content.Padding = New System.Windows.Forms.Padding(0)
        Me.cmbMicroprocessori.StateCommon.Item.Content.ShortText.Font = New System.Drawing.Font("Century Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMicroprocessori.StateCommon.Item.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.cmbMicroprocessori.StateCommon.Item.Content.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.cmbMicroprocessori.StateNormal.Item.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.cmbMicroprocessori.StateNormal.Item.Content.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.cmbMicroprocessori.TabIndex = 120
        '
        'MenuStripMain
        '
        Me.MenuStripMain.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.MenuStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmFile, Me.tsmProgetto, Me.tsmOpzioni, Me.tsmQuestion})
        Me.MenuStripMain.Location = New System.Drawing.Point(0, 0)
        Me.MenuStripMain.Name = "MenuStripMain"
        Me.MenuStripMain.Size = New System.Drawing.Size(779, 24)
        Me.MenuStripMain.TabIndex = 14
        Me.MenuStripMain.Text = "MenuStrip"
        '
        'tsmFile
        '
        Me.tsmFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmApri, Me.ToolStripMenuItem1, Me.tsmEsci})
        Me.tsmFile.Name = "tsmFile"
        Me.tsmFile.Size = New System.Drawing.Size(37, 20)
        Me.tsmFile.Text = "&File"
        '
        'tsmApri
        '
        Me.tsmApri.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmApri.Name = "tsmApri"
        Me.tsmApri.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.tsmApri.Size = New System.Drawing.Size(115, 22)
        Me.tsmApri.Text = "&Apri"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(112, 6)
        '
        'tsmEsci
        '
        Me.tsmEsci.Name = "tsmEsci"
        Me.tsmEsci.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.tsmEsci.Size = New System.Drawing.Size(115, 22)
        Me.tsmEsci.Text = "E&sci"
        '
        'tsmProgetto
        '
        Me.tsmProgetto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmTxProgramma, Me.ToolStripSeparator1, Me.tsmRitardoM91})
        Me.tsmProgetto.Name = "tsmProgetto"
        Me.tsmProgetto.Size = New System.Drawing.Size(87, 20)
        Me.tsmProgetto.Text = "&Trasmissione"
        '
        'tsmTxProgramma
        '
        Me.tsmTxProgramma.Name = "tsmTxProgramma"
        Me.tsmTxProgramma.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.tsmTxProgramma.Size = New System.Drawing.Size(208, 22)
        Me.tsmTxProgramma.Text = "&Trasmetti Programma"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(205, 6)
        '
        'tsmRitardoM91
        '
        Me.tsmRitardoM91.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscRitardoM91})
        Me.tsmRitardoM91.Name = "tsmRitardoM91"
        Me.tsmRitardoM91.Size = New System.Drawing.Size(208, 22)
        Me.tsmRitardoM91.Text = "Ritardo M91"
        '
        'tscRitardoM91
        '
        Me.tscRitardoM91.Items.AddRange(New Object() {"100 msec", "500 msec"})
        Me.tscRitardoM91.Name = "tscRitardoM91"
        Me.tscRitardoM91.Size = New System.Drawing.Size(152, 23)
        '
        'tsmOpzioni
        '
        Me.tsmOpzioni.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmTema, Me.tsmLinguaPC, Me.tsmPortaComPc, Me.tsmIcone})
        Me.tsmOpzioni.Name = "tsmOpzioni"
        Me.tsmOpzioni.Size = New System.Drawing.Size(60, 20)
        Me.tsmOpzioni.Text = "&Opzioni"
        '
        'tsmTema
        '
        Me.tsmTema.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmTemaOffice2010Blue, Me.tsmTemaOffice2010Silver, Me.tsmTemaOffice2010Black, Me.ToolStripSeparator54, Me.tsmTemaSparkleOrange, Me.tsmTemaSparklePurple, Me.tsmTemaSparkleBlue, Me.ToolStripSeparator55, Me.tsmTemaProfessionalSystem, Me.tsmTemaProfessionalOffice2003})
        Me.tsmTema.Name = "tsmTema"
        Me.tsmTema.Size = New System.Drawing.Size(185, 22)
        Me.tsmTema.Text = "&Temi del Programma"
        '
        'tsmTemaOffice2010Blue
        '
        Me.tsmTemaOffice2010Blue.Checked = True
        Me.tsmTemaOffice2010Blue.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmTemaOffice2010Blue.Name = "tsmTemaOffice2010Blue"
        Me.tsmTemaOffice2010Blue.Size = New System.Drawing.Size(215, 22)
        Me.tsmTemaOffice2010Blue.Text = "&Blu"
        '
        'tsmTemaOffice2010Silver
        '
        Me.tsmTemaOffice2010Silver.Name = "tsmTemaOffice2010Silver"
        Me.tsmTemaOffice2010Silver.Size = New System.Drawing.Size(215, 22)
        Me.tsmTemaOffice2010Silver.Text = "&Argento"
        '
        'tsmTemaOffice2010Black
        '
        Me.tsmTemaOffice2010Black.Name = "tsmTemaOffice2010Black"
        Me.tsmTemaOffice2010Black.Size = New System.Drawing.Size(215, 22)
        Me.tsmTemaOffice2010Black.Text = "&Nero"
        '
        'ToolStripSeparator54
        '
        Me.ToolStripSeparator54.Name = "ToolStripSeparator54"
        Me.ToolStripSeparator54.Size = New System.Drawing.Size(212, 6)
        '
        'tsmTemaSparkleOrange
        '
        Me.tsmTemaSparkleOrange.Name = "tsmTemaSparkleOrange"
        Me.tsmTemaSparkleOrange.Size = New System.Drawing.Size(215, 22)
        Me.tsmTemaSparkleOrange.Text = "&Scuro con Effetti Arancioni"
        '
        'tsmTemaSparklePurple
        '
        Me.tsmTemaSparklePurple.Name = "tsmTemaSparklePurple"
        Me.tsmTemaSparklePurple.Size = New System.Drawing.Size(215, 22)
        Me.tsmTemaSparklePurple.Text = "&Scuro con Effetti Viola"
        '
        'tsmTemaSparkleBlue
        '
        Me.tsmTemaSparkleBlue.Name = "tsmTemaSparkleBlue"
        Me.tsmTemaSparkleBlue.Size = New System.Drawing.Size(215, 22)
        Me.tsmTemaSparkleBlue.Text = "&Scuro con Effetti Blu"
        '
        'ToolStripSeparator55
        '
        Me.ToolStripSeparator55.Name = "ToolStripSeparator55"
        Me.ToolStripSeparator55.Size = New System.Drawing.Size(212, 6)
        '
        'tsmTemaProfessionalSystem
        '
        Me.tsmTemaProfessionalSystem.Name = "tsmTemaProfessionalSystem"
        Me.tsmTemaProfessionalSystem.Size = New System.Drawing.Size(215, 22)
        Me.tsmTemaProfessionalSystem.Text = "&Sistema"
        '
        'tsmTemaProfessionalOffice2003
        '
        Me.tsmTemaProfessionalOffice2003.Name = "tsmTemaProfessionalOffice2003"
        Me.tsmTemaProfessionalOffice2003.Size = New System.Drawing.Size(215, 22)
        Me.tsmTemaProfessionalOffice2003.Text = "&Professionale"
        '
        'tsmLinguaPC
        '
        Me.tsmLinguaPC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmItaliano, Me.tsmInglese, Me.tsmPolacco, Me.tsmTedesco})
        Me.tsmLinguaPC.Name = "tsmLinguaPC"
        Me.tsmLinguaPC.Size = New System.Drawing.Size(185, 22)
        Me.tsmLinguaPC.Text = "&Lingua PC"
        '
        'tsmItaliano
        '
        Me.tsmItaliano.Name = "tsmItaliano"
        Me.tsmItaliano.Size = New System.Drawing.Size(117, 22)
        Me.tsmItaliano.Tag = "0"
        Me.tsmItaliano.Text = "&Italiano"
        '
        'tsmInglese
        '
        Me.tsmInglese.Name = "tsmInglese"
        Me.tsmInglese.Size = New System.Drawing.Size(117, 22)
        Me.tsmInglese.Tag = "1"
        Me.tsmInglese.Text = "Ingles&e"
        '
        'tsmPolacco
        '
        Me.tsmPolacco.Name = "tsmPolacco"
        Me.tsmPolacco.Size = New System.Drawing.Size(117, 22)
        Me.tsmPolacco.Tag = "2"
        Me.tsmPolacco.Text = "&Polacco"
        '
        'tsmTedesco
        '
        Me.tsmTedesco.Enabled = False
        Me.tsmTedesco.Name = "tsmTedesco"
        Me.tsmTedesco.Size = New System.Drawing.Size(117, 22)
        Me.tsmTedesco.Tag = "3"
        Me.tsmTedesco.Text = "&Tedesco"
        '
        'tsmPortaComPc
        '
        Me.tsmPortaComPc.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscPortaComPc})
        Me.tsmPortaComPc.Name = "tsmPortaComPc"
        Me.tsmPortaComPc.Size = New System.Drawing.Size(185, 22)
        Me.tsmPortaComPc.Text = "Porta &COM PC"
        '
        'tscPortaComPc
        '
        Me.tscPortaComPc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscPortaComPc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.tscPortaComPc.Items.AddRange(New Object() {"COM 1", "COM 2", "COM 3", "COM 4", "COM 5", "COM 6", "COM 7", "COM 8", "COM 9", "COM 10", "COM 11", "COM 12", "COM 13", "COM 14"})
        Me.tscPortaComPc.Name = "tscPortaComPc"
        Me.tscPortaComPc.Size = New System.Drawing.Size(STM_ACK, 23)
        '
        'tsmIcone
        '
        Me.tsmIcone.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscIcone})
        Me.tsmIcone.Name = "tsmIcone"
        Me.tsmIcone.Size = New System.Drawing.Size(185, 22)
        Me.tsmIcone.Text = "&Icone"
        '
        'tscIcone
        '
        Me.tscIcone.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscIcone.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.tscIcone.Items.AddRange(New Object() {"Grandi", "Piccole"})
        Me.tscIcone.Name = "tscIcone"
        Me.tscIcone.Size = New System.Drawing.Size(STM_ACK, 23)
        '
        'tsmQuestion
        '
        Me.tsmQuestion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmHelp, Me.ToolStripSeparator45, Me.tsmInfo})
        Me.tsmQuestion.Name = "tsmQuestion"
        Me.tsmQuestion.Size = New System.Drawing.Size(24, 20)
        Me.tsmQuestion.Text = "&?"
        '
        'tsmHelp
        '
        Me.tsmHelp.Enabled = False
        Me.tsmHelp.Name = "tsmHelp"
        Me.tsmHelp.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.tsmHelp.Size = New System.Drawing.Size(154, 22)
        Me.tsmHelp.Text = "&Help"
        Me.tsmHelp.Visible = False
        '
        'ToolStripSeparator45
        '
        Me.ToolStripSeparator45.Name = "ToolStripSeparator45"
        Me.ToolStripSeparator45.Size = New System.Drawing.Size(151, 6)
        Me.ToolStripSeparator45.Visible = False
        '
        'tsmInfo
        '
        Me.tsmInfo.Name = "tsmInfo"
        Me.tsmInfo.Size = New System.Drawing.Size(154, 22)
        Me.tsmInfo.Text = "&Info"
        '
        'lblNomeFile
        '
        Me.lblNomeFile.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblNomeFile.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblNomeFile.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNomeFile.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNomeFile.Location = New System.Drawing.Point(221, 103)
        Me.lblNomeFile.Name = "lblNomeFile"
        Me.lblNomeFile.Size = New System.Drawing.Size(542, 45)
        Me.lblNomeFile.TabIndex = 1
        Me.lblNomeFile.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblValByteTx
        '
        Me.lblValByteTx.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblValByteTx.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblValByteTx.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblValByteTx.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValByteTx.Location = New System.Drawing.Point(650, 155)
        Me.lblValByteTx.Name = "lblValByteTx"
        Me.lblValByteTx.Size = New System.Drawing.Size(113, 45)
        Me.lblValByteTx.TabIndex = 5
        Me.lblValByteTx.Text = "0"
        Me.lblValByteTx.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblValByteTotali
        '
        Me.lblValByteTotali.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblValByteTotali.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblValByteTotali.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblValByteTotali.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValByteTotali.Location = New System.Drawing.Point(221, 155)
        Me.lblValByteTotali.Name = "lblValByteTotali"
        Me.lblValByteTotali.Size = New System.Drawing.Size(113, 45)
        Me.lblValByteTotali.TabIndex = 3
        Me.lblValByteTotali.Text = "0"
        Me.lblValByteTotali.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPercentuale
        '
        Me.lblPercentuale.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblPercentuale.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblPercentuale.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPercentuale.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPercentuale.Location = New System.Drawing.Point(650, 207)
        Me.lblPercentuale.Name = "lblPercentuale"
        Me.lblPercentuale.Size = New System.Drawing.Size(113, 45)
        Me.lblPercentuale.TabIndex = 9
        Me.lblPercentuale.Text = "0 %"
        Me.lblPercentuale.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblStato
        '
        Me.lblStato.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblStato.BackColor = System.Drawing.Color.Gainsboro
        Me.lblStato.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStato.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblStato.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStato.ForeColor = System.Drawing.Color.Black
        Me.lblStato.Image = CType(resources.GetObject("lblStato.Image"), System.Drawing.Image)
        Me.lblStato.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblStato.Location = New System.Drawing.Point(481, 207)
        Me.lblStato.Name = "lblStato"
        Me.lblStato.Size = New System.Drawing.Size(163, 45)
        Me.lblStato.TabIndex = 8
        Me.lblStato.Text = "Stato"
        Me.lblStato.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFile
        '
        Me.lblFile.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblFile.BackColor = System.Drawing.Color.Gainsboro
        Me.lblFile.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFile.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFile.ForeColor = System.Drawing.Color.Black
        Me.lblFile.Image = CType(resources.GetObject("lblFile.Image"), System.Drawing.Image)
        Me.lblFile.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblFile.Location = New System.Drawing.Point(16, 103)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(199, 45)
        Me.lblFile.TabIndex = 0
        Me.lblFile.Text = "File da Trasmettere"
        Me.lblFile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblByteTx
        '
        Me.lblByteTx.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblByteTx.BackColor = System.Drawing.Color.Gainsboro
        Me.lblByteTx.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblByteTx.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblByteTx.ForeColor = System.Drawing.Color.Black
        Me.lblByteTx.Image = CType(resources.GetObject("lblByteTx.Image"), System.Drawing.Image)
        Me.lblByteTx.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblByteTx.Location = New System.Drawing.Point(481, 155)
        Me.lblByteTx.Name = "lblByteTx"
        Me.lblByteTx.Size = New System.Drawing.Size(163, 45)
        Me.lblByteTx.TabIndex = 4
        Me.lblByteTx.Text = "Bytes Trasmessi"
        Me.lblByteTx.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblByteTotali
        '
        Me.lblByteTotali.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblByteTotali.BackColor = System.Drawing.Color.Gainsboro
        Me.lblByteTotali.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblByteTotali.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblByteTotali.ForeColor = System.Drawing.Color.Black
        Me.lblByteTotali.Image = CType(resources.GetObject("lblByteTotali.Image"), System.Drawing.Image)
        Me.lblByteTotali.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblByteTotali.Location = New System.Drawing.Point(16, 155)
        Me.lblByteTotali.Name = "lblByteTotali"
        Me.lblByteTotali.Size = New System.Drawing.Size(199, 45)
        Me.lblByteTotali.TabIndex = 2
        Me.lblByteTotali.Text = "Bytes da Trasmettere"
        Me.lblByteTotali.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'StatusStrip
        '
        Me.StatusStrip.AutoSize = False
        Me.StatusStrip.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.StatusStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssLabelStato, Me.ToolStripStatusLabel13, Me.tssLabelFlag, Me.ToolStripStatusLabel15, Me.tssLabelCOM})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 336)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.StatusStrip.Size = New System.Drawing.Size(779, 43)
        Me.StatusStrip.Stretch = False
        Me.StatusStrip.TabIndex = 12
        '
        'tssLabelStato
        '
        Me.tssLabelStato.AutoSize = False
        Me.tssLabelStato.Image = CType(resources.GetObject("tssLabelStato.Image"), System.Drawing.Image)
        Me.tssLabelStato.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tssLabelStato.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tssLabelStato.Name = "tssLabelStato"
        Me.tssLabelStato.Size = New System.Drawing.Size(500, 38)
        '
        'ToolStripStatusLabel13
        '
        Me.ToolStripStatusLabel13.Name = "ToolStripStatusLabel13"
        Me.ToolStripStatusLabel13.Size = New System.Drawing.Size(10, 38)
        Me.ToolStripStatusLabel13.Text = "|"
        '
        'tssLabelFlag
        '
        Me.tssLabelFlag.AutoSize = False
        Me.tssLabelFlag.Name = "tssLabelFlag"
        Me.tssLabelFlag.Size = New System.Drawing.Size(40, 38)
        '
        'ToolStripStatusLabel15
        '
        Me.ToolStripStatusLabel15.Name = "ToolStripStatusLabel15"
        Me.ToolStripStatusLabel15.Size = New System.Drawing.Size(10, 38)
        Me.ToolStripStatusLabel15.Text = "|"
        '
        'tssLabelCOM
        '
        Me.tssLabelCOM.AutoSize = False
        Me.tssLabelCOM.Image = CType(resources.GetObject("tssLabelCOM.Image"), System.Drawing.Image)
        Me.tssLabelCOM.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tssLabelCOM.Name = "tssLabelCOM"
        Me.tssLabelCOM.Size = New System.Drawing.Size(200, 38)
        Me.tssLabelCOM.Text = "COM 1 : 19200 , None , 8 , One"
        '
        'pBar
        '
        Me.pBar.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.pBar.BackColor = System.Drawing.Color.LemonChiffon
        Me.pBar.Location = New System.Drawing.Point(16, 259)
        Me.pBar.MarqueeAnimationSpeed = 1
        Me.pBar.Name = "pBar"
        Me.pBar.Size = New System.Drawing.Size(628, 39)
        Me.pBar.Step = 0
        Me.pBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pBar.TabIndex = 10
        '
        'btnAnnulla
        '
        Me.btnAnnulla.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnAnnulla.Enabled = False
        Me.btnAnnulla.Location = New System.Drawing.Point(650, 258)
        Me.btnAnnulla.Name = "btnAnnulla"
        Me.btnAnnulla.Size = New System.Drawing.Size(113, 39)
        Me.btnAnnulla.TabIndex = 11
        Me.btnAnnulla.Values.Image = CType(resources.GetObject("btnAnnulla.Values.Image"), System.Drawing.Image)
        Me.btnAnnulla.Values.Text = "Annulla"
        '
        'TimerTesti
        '
        Me.TimerTesti.Enabled = True
        '
        'ToolTipHelp
        '
        Me.ToolTipHelp.AutomaticDelay = ERASE_TIME
        Me.ToolTipHelp.AutoPopDelay = 30000
        Me.ToolTipHelp.BackColor = System.Drawing.Color.Khaki
        Me.ToolTipHelp.InitialDelay = ERASE_TIME
        Me.ToolTipHelp.ReshowDelay = 10
        Me.ToolTipHelp.ShowAlways = True
        Me.ToolTipHelp.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTipHelp.ToolTipTitle = "Help :"
        '
        'frmTrasmetti
        '
        Me.AcceptButton = Me.btnAnnulla
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(779, 379)
        Me.Controls.Add(Me.PanelTrasmetti)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.Name = "frmTrasmetti"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Programmazione Microprocessori - Vers. 1.0.0.0"
        CType(Me.PanelTrasmetti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelTrasmetti.ResumeLayout(False)
        Me.PanelTrasmetti.PerformLayout()
        CType(Me.cmbProtezioneSTM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTrasmetti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripVariabile.ResumeLayout(False)
        Me.ToolStripVariabile.PerformLayout()
        CType(Me.cmbMicroprocessori, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStripMain.ResumeLayout(False)
        Me.MenuStripMain.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
