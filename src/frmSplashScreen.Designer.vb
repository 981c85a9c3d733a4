<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSplashScreen
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSplashScreen))
        Me.picLogoKernel = New System.Windows.Forms.PictureBox
        Me.picLogoCylavio = New System.Windows.Forms.PictureBox
        Me.picLogoAssistenza = New System.Windows.Forms.PictureBox
        CType(Me.picLogoKernel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogoCylavio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogoAssistenza, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picLogoKernel
        '
        Me.picLogoKernel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picLogoKernel.Image = CType(resources.GetObject("picLogoKernel.Image"), System.Drawing.Image)
        Me.picLogoKernel.Location = New System.Drawing.Point(0, 0)
        Me.picLogoKernel.Name = "picLogoKernel"
        Me.picLogoKernel.Size = New System.Drawing.Size(637, 170)
        Me.picLogoKernel.TabIndex = 0
        Me.picLogoKernel.TabStop = False
        '
        'picLogoCylavio
        '
        Me.picLogoCylavio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picLogoCylavio.Image = CType(resources.GetObject("picLogoCylavio.Image"), System.Drawing.Image)
        Me.picLogoCylavio.Location = New System.Drawing.Point(0, 0)
        Me.picLogoCylavio.Name = "picLogoCylavio"
        Me.picLogoCylavio.Size = New System.Drawing.Size(637, 170)
        Me.picLogoCylavio.TabIndex = 1
        Me.picLogoCylavio.TabStop = False
        '
        'picLogoAssistenza
        '
        Me.picLogoAssistenza.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picLogoAssistenza.Image = CType(resources.GetObject("picLogoAssistenza.Image"), System.Drawing.Image)
        Me.picLogoAssistenza.Location = New System.Drawing.Point(0, 0)
        Me.picLogoAssistenza.Name = "picLogoAssistenza"
        Me.picLogoAssistenza.Size = New System.Drawing.Size(637, 170)
        Me.picLogoAssistenza.TabIndex = 2
        Me.picLogoAssistenza.TabStop = False
        '
        'frmSplashScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(637, 170)
        Me.ControlBox = False
        Me.Controls.Add(Me.picLogoKernel)
        Me.Controls.Add(Me.picLogoAssistenza)
        Me.Controls.Add(Me.picLogoCylavio)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSplashScreen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.picLogoKernel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogoCylavio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogoAssistenza, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picLogoKernel As System.Windows.Forms.PictureBox
    Friend WithEvents picLogoCylavio As System.Windows.Forms.PictureBox
    Friend WithEvents picLogoAssistenza As System.Windows.Forms.PictureBox

End Class
