<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfo
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfo))
        Me.PanelInfo = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.TextBoxDescription = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblLinkIcon = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.OKButton = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.LinkLabelWebSite = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.LabelCompanyName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.LabelData = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.LabelVersion = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.LabelProductName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.picSfondoKernel = New System.Windows.Forms.PictureBox
        Me.picSfondoCylavio = New System.Windows.Forms.PictureBox
        CType(Me.PanelInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelInfo.SuspendLayout()
        CType(Me.picSfondoKernel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSfondoCylavio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelInfo
        '
        Me.PanelInfo.Controls.Add(Me.TextBoxDescription)
        Me.PanelInfo.Controls.Add(Me.lblLinkIcon)
        Me.PanelInfo.Controls.Add(Me.OKButton)
        Me.PanelInfo.Controls.Add(Me.LinkLabelWebSite)
        Me.PanelInfo.Controls.Add(Me.LabelCompanyName)
        Me.PanelInfo.Controls.Add(Me.LabelData)
        Me.PanelInfo.Controls.Add(Me.LabelVersion)
        Me.PanelInfo.Controls.Add(Me.LabelProductName)
        Me.PanelInfo.Controls.Add(Me.picSfondoKernel)
        Me.PanelInfo.Controls.Add(Me.picSfondoCylavio)
        Me.PanelInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelInfo.Location = New System.Drawing.Point(0, 0)
        Me.PanelInfo.Name = "PanelInfo"
        Me.PanelInfo.PanelBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.PanelInfo.Size = New System.Drawing.Size(418, 294)
        Me.PanelInfo.TabIndex = 0
        '
        'TextBoxDescription
        '
        Me.TextBoxDescription.Location = New System.Drawing.Point(185, 156)
        Me.TextBoxDescription.Multiline = True
        Me.TextBoxDescription.Name = "TextBoxDescription"
        Me.TextBoxDescription.ReadOnly = True
        Me.TextBoxDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxDescription.Size = New System.Drawing.Size(221, 91)
        Me.TextBoxDescription.StateCommon.Content.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxDescription.TabIndex = 6
        Me.TextBoxDescription.Text = resources.GetString("TextBoxDescription.Text")
        Me.TextBoxDescription.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblLinkIcon
        '
        Me.lblLinkIcon.AutoSize = False
        Me.lblLinkIcon.Location = New System.Drawing.Point(185, 156)
        Me.lblLinkIcon.Name = "lblLinkIcon"
        Me.lblLinkIcon.Size = New System.Drawing.Size(221, 20)
        Me.lblLinkIcon.StateCommon.ShortText.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLinkIcon.TabIndex = 11
        Me.lblLinkIcon.Values.Text = " http://www.fatcow.com/free-icons"
        Me.lblLinkIcon.Visible = False
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(126, 253)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(167, 29)
        Me.OKButton.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.TabIndex = 0
        Me.OKButton.Values.Text = "OK"
        '
        'LinkLabelWebSite
        '
        Me.LinkLabelWebSite.AutoSize = False
        Me.LinkLabelWebSite.Location = New System.Drawing.Point(185, 130)
        Me.LinkLabelWebSite.Name = "LinkLabelWebSite"
        Me.LinkLabelWebSite.Size = New System.Drawing.Size(221, 20)
        Me.LinkLabelWebSite.StateCommon.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabelWebSite.TabIndex = 5
        Me.LinkLabelWebSite.Values.Text = "www.alfainformatica.example"
        '
        'LabelCompanyName
        '
        Me.LabelCompanyName.AutoSize = False
        Me.LabelCompanyName.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.BoldPanel
        Me.LabelCompanyName.Location = New System.Drawing.Point(185, 103)
        Me.LabelCompanyName.Name = "LabelCompanyName"
        Me.LabelCompanyName.Size = New System.Drawing.Size(221, 21)
        Me.LabelCompanyName.StateCommon.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCompanyName.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.LabelCompanyName.StateCommon.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.LabelCompanyName.TabIndex = 4
        Me.LabelCompanyName.Values.Text = "Nome società"
        '
        'LabelData
        '
        Me.LabelData.AutoSize = False
        Me.LabelData.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.BoldPanel
        Me.LabelData.Location = New System.Drawing.Point(185, 76)
        Me.LabelData.Name = "LabelData"
        Me.LabelData.Size = New System.Drawing.Size(221, 21)
        Me.LabelData.StateCommon.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelData.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.LabelData.StateCommon.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.LabelData.TabIndex = 3
        Me.LabelData.Values.Text = "Data"
        '
        'LabelVersion
        '
        Me.LabelVersion.AutoSize = False
        Me.LabelVersion.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.BoldPanel
        Me.LabelVersion.Location = New System.Drawing.Point(185, 49)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(221, 21)
        Me.LabelVersion.StateCommon.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelVersion.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.LabelVersion.StateCommon.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.LabelVersion.TabIndex = 2
        Me.LabelVersion.Values.Text = "Versione"
        '
        'LabelProductName
        '
        Me.LabelProductName.AutoSize = False
        Me.LabelProductName.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.BoldPanel
        Me.LabelProductName.Location = New System.Drawing.Point(185, 12)
        Me.LabelProductName.Name = "LabelProductName"
        Me.LabelProductName.Size = New System.Drawing.Size(221, 31)
        Me.LabelProductName.StateCommon.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelProductName.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.LabelProductName.StateCommon.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.LabelProductName.TabIndex = 1
        Me.LabelProductName.Values.Text = "CyriRia"
        '
        'picSfondoKernel
        '
        Me.picSfondoKernel.BackColor = System.Drawing.Color.Transparent
        Me.picSfondoKernel.Image = CType(resources.GetObject("picSfondoKernel.Image"), System.Drawing.Image)
        Me.picSfondoKernel.Location = New System.Drawing.Point(12, 12)
        Me.picSfondoKernel.Name = "picSfondoKernel"
        Me.picSfondoKernel.Size = New System.Drawing.Size(167, 235)
        Me.picSfondoKernel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSfondoKernel.TabIndex = 9
        Me.picSfondoKernel.TabStop = False
        '
        'picSfondoCylavio
        '
        Me.picSfondoCylavio.BackColor = System.Drawing.Color.Transparent
        Me.picSfondoCylavio.Image = CType(resources.GetObject("picSfondoCylavio.Image"), System.Drawing.Image)
        Me.picSfondoCylavio.Location = New System.Drawing.Point(12, 12)
        Me.picSfondoCylavio.Name = "picSfondoCylavio"
        Me.picSfondoCylavio.Size = New System.Drawing.Size(167, 235)
        Me.picSfondoCylavio.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSfondoCylavio.TabIndex = 12
        Me.picSfondoCylavio.TabStop = False
        '
        'frmInfo
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(418, 294)
        Me.Controls.Add(Me.PanelInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Info"
        CType(Me.PanelInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelInfo.ResumeLayout(False)
        Me.PanelInfo.PerformLayout()
        CType(Me.picSfondoKernel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSfondoCylavio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelInfo As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents picSfondoKernel As System.Windows.Forms.PictureBox
    Friend WithEvents LabelCompanyName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents LabelData As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents LabelVersion As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents LabelProductName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents LinkLabelWebSite As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
    Friend WithEvents OKButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents TextBoxDescription As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblLinkIcon As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
    Friend WithEvents picSfondoCylavio As System.Windows.Forms.PictureBox

End Class
