<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdateApp
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUpdateApp))
        Me.pgbAppUpdate = New System.Windows.Forms.ProgressBar()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.picBackground = New System.Windows.Forms.PictureBox()
        Me.picBanner = New System.Windows.Forms.PictureBox()
        CType(Me.picBackground, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBanner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pgbAppUpdate
        '
        Me.pgbAppUpdate.Location = New System.Drawing.Point(125, 129)
        Me.pgbAppUpdate.Name = "pgbAppUpdate"
        Me.pgbAppUpdate.Size = New System.Drawing.Size(245, 23)
        Me.pgbAppUpdate.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.pgbAppUpdate.TabIndex = 0
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(12, 86)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(470, 24)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Please Wait, Updating Application"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picBackground
        '
        Me.picBackground.BackgroundImage = CType(resources.GetObject("picBackground.BackgroundImage"), System.Drawing.Image)
        Me.picBackground.Location = New System.Drawing.Point(-1, -1)
        Me.picBackground.Name = "picBackground"
        Me.picBackground.Size = New System.Drawing.Size(498, 180)
        Me.picBackground.TabIndex = 2
        Me.picBackground.TabStop = False
        '
        'picBanner
        '
        Me.picBanner.Location = New System.Drawing.Point(-3, -1)
        Me.picBanner.Name = "picBanner"
        Me.picBanner.Size = New System.Drawing.Size(500, 60)
        Me.picBanner.TabIndex = 16
        Me.picBanner.TabStop = False
        '
        'frmUpdateApp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(494, 176)
        Me.ControlBox = False
        Me.Controls.Add(Me.picBanner)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.pgbAppUpdate)
        Me.Controls.Add(Me.picBackground)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmUpdateApp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Updating Application"
        CType(Me.picBackground, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBanner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pgbAppUpdate As System.Windows.Forms.ProgressBar
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents picBackground As System.Windows.Forms.PictureBox
    Friend WithEvents picBanner As System.Windows.Forms.PictureBox
End Class
