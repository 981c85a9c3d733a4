<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMessage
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMessage))
        Me.PanelMessage = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.picAlert_DX = New System.Windows.Forms.PictureBox
        Me.picAlert_SX = New System.Windows.Forms.PictureBox
        Me.picError_DX = New System.Windows.Forms.PictureBox
        Me.picError_SX = New System.Windows.Forms.PictureBox
        Me.picInfo_DX = New System.Windows.Forms.PictureBox
        Me.picInfo_SX = New System.Windows.Forms.PictureBox
        Me.lblMessaggio = New System.Windows.Forms.Label
        Me.lblTitolo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.TimerMsg = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PanelMessage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelMessage.SuspendLayout()
        CType(Me.picAlert_DX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAlert_SX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picError_DX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picError_SX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picInfo_DX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picInfo_SX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelMessage
        '
        Me.PanelMessage.Controls.Add(Me.picAlert_SX)
        Me.PanelMessage.Controls.Add(Me.picError_SX)
        Me.PanelMessage.Controls.Add(Me.picInfo_SX)
        Me.PanelMessage.Controls.Add(Me.lblMessaggio)
        Me.PanelMessage.Controls.Add(Me.lblTitolo)
        Me.PanelMessage.Controls.Add(Me.picAlert_DX)
        Me.PanelMessage.Controls.Add(Me.picError_DX)
        Me.PanelMessage.Controls.Add(Me.picInfo_DX)
        Me.PanelMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelMessage.Location = New System.Drawing.Point(0, 0)
        Me.PanelMessage.Name = "PanelMessage"
        Me.PanelMessage.PanelBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelAlternate
        Me.PanelMessage.Size = New System.Drawing.Size(395, 137)
        Me.PanelMessage.TabIndex = 0
        '
        'picAlert_DX
        '
        Me.picAlert_DX.BackColor = System.Drawing.Color.Transparent
        Me.picAlert_DX.Image = CType(resources.GetObject("picAlert_DX.Image"), System.Drawing.Image)
        Me.picAlert_DX.Location = New System.Drawing.Point(351, 52)
        Me.picAlert_DX.Name = "picAlert_DX"
        Me.picAlert_DX.Size = New System.Drawing.Size(32, 32)
        Me.picAlert_DX.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picAlert_DX.TabIndex = 114
        Me.picAlert_DX.TabStop = False
        '
        'picAlert_SX
        '
        Me.picAlert_SX.BackColor = System.Drawing.Color.Transparent
        Me.picAlert_SX.Image = CType(resources.GetObject("picAlert_SX.Image"), System.Drawing.Image)
        Me.picAlert_SX.Location = New System.Drawing.Point(12, 52)
        Me.picAlert_SX.Name = "picAlert_SX"
        Me.picAlert_SX.Size = New System.Drawing.Size(32, 32)
        Me.picAlert_SX.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picAlert_SX.TabIndex = 113
        Me.picAlert_SX.TabStop = False
        '
        'picError_DX
        '
        Me.picError_DX.BackColor = System.Drawing.Color.Transparent
        Me.picError_DX.Image = CType(resources.GetObject("picError_DX.Image"), System.Drawing.Image)
        Me.picError_DX.Location = New System.Drawing.Point(351, 52)
        Me.picError_DX.Name = "picError_DX"
        Me.picError_DX.Size = New System.Drawing.Size(32, 32)
        Me.picError_DX.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picError_DX.TabIndex = 112
        Me.picError_DX.TabStop = False
        '
        'picError_SX
        '
        Me.picError_SX.BackColor = System.Drawing.Color.Transparent
        Me.picError_SX.Image = CType(resources.GetObject("picError_SX.Image"), System.Drawing.Image)
        Me.picError_SX.Location = New System.Drawing.Point(12, 52)
        Me.picError_SX.Name = "picError_SX"
        Me.picError_SX.Size = New System.Drawing.Size(32, 32)
        Me.picError_SX.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picError_SX.TabIndex = 111
        Me.picError_SX.TabStop = False
        '
        'picInfo_DX
        '
        Me.picInfo_DX.BackColor = System.Drawing.Color.Transparent
        Me.picInfo_DX.Image = CType(resources.GetObject("picInfo_DX.Image"), System.Drawing.Image)
        Me.picInfo_DX.Location = New System.Drawing.Point(351, 52)
        Me.picInfo_DX.Name = "picInfo_DX"
        Me.picInfo_DX.Size = New System.Drawing.Size(32, 32)
        Me.picInfo_DX.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picInfo_DX.TabIndex = 110
        Me.picInfo_DX.TabStop = False
        '
        'picInfo_SX
        '
        Me.picInfo_SX.BackColor = System.Drawing.Color.Transparent
        Me.picInfo_SX.Image = CType(resources.GetObject("picInfo_SX.Image"), System.Drawing.Image)
        Me.picInfo_SX.Location = New System.Drawing.Point(12, 52)
        Me.picInfo_SX.Name = "picInfo_SX"
        Me.picInfo_SX.Size = New System.Drawing.Size(32, 32)
        Me.picInfo_SX.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picInfo_SX.TabIndex = 109
        Me.picInfo_SX.TabStop = False
        '
        'lblMessaggio
        '
        Me.lblMessaggio.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblMessaggio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMessaggio.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessaggio.ForeColor = System.Drawing.Color.Black
        Me.lblMessaggio.Image = CType(resources.GetObject("lblMessaggio.Image"), System.Drawing.Image)
        Me.lblMessaggio.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.lblMessaggio.Location = New System.Drawing.Point(50, 52)
        Me.lblMessaggio.Name = "lblMessaggio"
        Me.lblMessaggio.Size = New System.Drawing.Size(295, 69)
        Me.lblMessaggio.TabIndex = 108
        Me.lblMessaggio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTitolo
        '
        Me.lblTitolo.AutoSize = False
        Me.lblTitolo.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.BoldPanel
        Me.lblTitolo.Location = New System.Drawing.Point(50, 12)
        Me.lblTitolo.Name = "lblTitolo"
        Me.lblTitolo.Size = New System.Drawing.Size(295, 34)
        Me.lblTitolo.StateCommon.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitolo.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.lblTitolo.StateCommon.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.lblTitolo.TabIndex = 1
        Me.lblTitolo.Values.Text = "x"
        '
        'TimerMsg
        '
        Me.TimerMsg.Interval = 3000
        '
        'frmMessage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(395, 137)
        Me.Controls.Add(Me.PanelMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmMessage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmMessage"
        CType(Me.PanelMessage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelMessage.ResumeLayout(False)
        CType(Me.picAlert_DX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAlert_SX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picError_DX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picError_SX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picInfo_DX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picInfo_SX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelMessage As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub
    Friend WithEvents picInfo_SX As System.Windows.Forms.PictureBox
    Private WithEvents lblMessaggio As System.Windows.Forms.Label
    Friend WithEvents lblTitolo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents TimerMsg As System.Windows.Forms.Timer
    Friend WithEvents picInfo_DX As System.Windows.Forms.PictureBox
    Friend WithEvents picAlert_DX As System.Windows.Forms.PictureBox
    Friend WithEvents picAlert_SX As System.Windows.Forms.PictureBox
    Friend WithEvents picError_DX As System.Windows.Forms.PictureBox
    Friend WithEvents picError_SX As System.Windows.Forms.PictureBox
End Class
