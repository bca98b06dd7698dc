<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.picBanner = New System.Windows.Forms.PictureBox()
        Me.lblDrivers = New System.Windows.Forms.Label()
        Me.dgvDrivers = New System.Windows.Forms.DataGridView()
        Me.DriverLink = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DriverPrinter = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DriverVersion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LatestDriver = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DriverStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmdDriverUpdate = New System.Windows.Forms.Button()
        Me.lblFirmware = New System.Windows.Forms.Label()
        Me.dgvFirmware = New System.Windows.Forms.DataGridView()
        Me.ServerDataIndex = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FirmwarePrinter = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FirmwareDriverVersion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LatestFirmware = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmdFirmwareUpdate = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.tsProgressLbl = New System.Windows.Forms.ToolStripStatusLabel()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.toolUserGuide = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolRegisterPrinter = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolCheckUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.RunOnStartupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimedUpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetUpdateIntervalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDummy1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Interval1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Interval3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Interval6ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Interval12ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrUpdateCheck = New System.Windows.Forms.Timer(Me.components)
        Me.tmrDownloadTimeout = New System.Windows.Forms.Timer(Me.components)
        Me.tmrDriverUpdateStatusSync = New System.Windows.Forms.Timer(Me.components)
        CType(Me.picBanner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvDrivers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvFirmware, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'picBanner
        '
        Me.picBanner.Image = CType(resources.GetObject("picBanner.Image"), System.Drawing.Image)
        Me.picBanner.Location = New System.Drawing.Point(0, 0)
        Me.picBanner.Name = "picBanner"
        Me.picBanner.Size = New System.Drawing.Size(500, 60)
        Me.picBanner.TabIndex = 0
        Me.picBanner.TabStop = False
        '
        'lblDrivers
        '
        Me.lblDrivers.AutoSize = True
        Me.lblDrivers.Location = New System.Drawing.Point(12, 68)
        Me.lblDrivers.Name = "lblDrivers"
        Me.lblDrivers.TabIndex = 1
        Me.lblDrivers.Text = "Printer Drivers"
        '
        'dgvDrivers
        '
        Me.dgvDrivers.AllowUserToAddRows = False
        Me.dgvDrivers.AllowUserToDeleteRows = False
        Me.dgvDrivers.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDrivers.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DriverLink, Me.DriverPrinter, Me.DriverVersion, Me.LatestDriver, Me.DriverStatus})
        Me.dgvDrivers.Location = New System.Drawing.Point(12, 86)
        Me.dgvDrivers.MultiSelect = False
        Me.dgvDrivers.Name = "dgvDrivers"
        Me.dgvDrivers.ReadOnly = True
        Me.dgvDrivers.RowHeadersVisible = False
        Me.dgvDrivers.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDrivers.Size = New System.Drawing.Size(476, 110)
        Me.dgvDrivers.TabIndex = 2
        '
        'DriverLink
        '
        Me.DriverLink.HeaderText = "Download"
        Me.DriverLink.Name = "DriverLink"
        Me.DriverLink.Visible = False
        '
        'DriverPrinter
        '
        Me.DriverPrinter.HeaderText = "Printer"
        Me.DriverPrinter.Name = "DriverPrinter"
        '
        'DriverVersion
        '
        Me.DriverVersion.HeaderText = "Installed"
        Me.DriverVersion.Name = "DriverVersion"
        '
        'LatestDriver
        '
        Me.LatestDriver.HeaderText = "Latest"
        Me.LatestDriver.Name = "LatestDriver"
        '
        'DriverStatus
        '
        Me.DriverStatus.HeaderText = "Status"
        Me.DriverStatus.Name = "DriverStatus"
        '
        'cmdDriverUpdate
        '
        Me.cmdDriverUpdate.Location = New System.Drawing.Point(368, 200)
        Me.cmdDriverUpdate.Name = "cmdDriverUpdate"
        Me.cmdDriverUpdate.Size = New System.Drawing.Size(120, 23)
        Me.cmdDriverUpdate.TabIndex = 3
        Me.cmdDriverUpdate.Text = "Update Driver"
        Me.cmdDriverUpdate.UseVisualStyleBackColor = True
        '
        'lblFirmware
        '
        Me.lblFirmware.AutoSize = True
        Me.lblFirmware.Location = New System.Drawing.Point(12, 230)
        Me.lblFirmware.Name = "lblFirmware"
        Me.lblFirmware.TabIndex = 4
        Me.lblFirmware.Text = "Printer Firmware"
        '
        'dgvFirmware
        '
        Me.dgvFirmware.AllowUserToAddRows = False
        Me.dgvFirmware.AllowUserToDeleteRows = False
        Me.dgvFirmware.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvFirmware.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ServerDataIndex, Me.FirmwarePrinter, Me.FirmwareDriverVersion, Me.LatestFirmware})
        Me.dgvFirmware.Location = New System.Drawing.Point(12, 248)
        Me.dgvFirmware.MultiSelect = False
        Me.dgvFirmware.Name = "dgvFirmware"
        Me.dgvFirmware.ReadOnly = True
        Me.dgvFirmware.RowHeadersVisible = False
        Me.dgvFirmware.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvFirmware.Size = New System.Drawing.Size(476, 110)
        Me.dgvFirmware.TabIndex = 5
        '
        'ServerDataIndex
        '
        Me.ServerDataIndex.HeaderText = "Server Data Index"
        Me.ServerDataIndex.Name = "ServerDataIndex"
        Me.ServerDataIndex.Visible = False
        '
        'FirmwarePrinter
        '
        Me.FirmwarePrinter.HeaderText = "Printer"
        Me.FirmwarePrinter.Name = "FirmwarePrinter"
        '
        'FirmwareDriverVersion
        '
        Me.FirmwareDriverVersion.HeaderText = "Driver"
        Me.FirmwareDriverVersion.Name = "DriverVersion"
        '
        'LatestFirmware
        '
        Me.LatestFirmware.HeaderText = "Latest Firmware"
        Me.LatestFirmware.Name = "LatestFirmware"
        '
        'cmdFirmwareUpdate
        '
        Me.cmdFirmwareUpdate.Location = New System.Drawing.Point(368, 362)
        Me.cmdFirmwareUpdate.Name = "cmdFirmwareUpdate"
        Me.cmdFirmwareUpdate.Size = New System.Drawing.Size(120, 23)
        Me.cmdFirmwareUpdate.TabIndex = 6
        Me.cmdFirmwareUpdate.Text = "Update Firmware"
        Me.cmdFirmwareUpdate.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsProgressBar, Me.tsProgressLbl})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 398)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(500, 22)
        Me.StatusStrip1.TabIndex = 7
        '
        'tsProgressBar
        '
        Me.tsProgressBar.Name = "tsProgressBar"
        Me.tsProgressBar.Size = New System.Drawing.Size(200, 16)
        '
        'tsProgressLbl
        '
        Me.tsProgressLbl.Name = "tsProgressLbl"
        Me.tsProgressLbl.Size = New System.Drawing.Size(0, 17)
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.NotifyIcon1.Text = "SolsaTix"
        Me.NotifyIcon1.Visible = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolUserGuide, Me.toolRegisterPrinter, Me.toolCheckUpdate, Me.RunOnStartupToolStripMenuItem, Me.TimedUpdatesToolStripMenuItem, Me.SetUpdateIntervalToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        '
        'toolUserGuide
        '
        Me.toolUserGuide.Name = "toolUserGuide"
        Me.toolUserGuide.Text = "User Guide"
        '
        'toolRegisterPrinter
        '
        Me.toolRegisterPrinter.Name = "toolRegisterPrinter"
        Me.toolRegisterPrinter.Text = "Register a Printer"
        '
        'toolCheckUpdate
        '
        Me.toolCheckUpdate.Name = "toolCheckUpdate"
        Me.toolCheckUpdate.Text = "Check for Updates"
        '
        'RunOnStartupToolStripMenuItem
        '
        Me.RunOnStartupToolStripMenuItem.Name = "RunOnStartupToolStripMenuItem"
        Me.RunOnStartupToolStripMenuItem.Text = "Run at Startup"
        '
        'TimedUpdatesToolStripMenuItem
        '
        Me.TimedUpdatesToolStripMenuItem.Name = "TimedUpdatesToolStripMenuItem"
        Me.TimedUpdatesToolStripMenuItem.Text = "Timed Updates"
        '
        'SetUpdateIntervalToolStripMenuItem
        '
        Me.SetUpdateIntervalToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripDummy1, Me.Interval1ToolStripMenuItem, Me.Interval3ToolStripMenuItem, Me.Interval6ToolStripMenuItem, Me.Interval12ToolStripMenuItem})
        Me.SetUpdateIntervalToolStripMenuItem.Name = "SetUpdateIntervalToolStripMenuItem"
        Me.SetUpdateIntervalToolStripMenuItem.Text = "Update Timing Options"
        '
        'ToolStripDummy1
        '
        Me.ToolStripDummy1.Name = "ToolStripDummy1"
        Me.ToolStripDummy1.Visible = False
        '
        'Interval1ToolStripMenuItem
        '
        Me.Interval1ToolStripMenuItem.Name = "Interval1ToolStripMenuItem"
        Me.Interval1ToolStripMenuItem.Tag = "1"
        Me.Interval1ToolStripMenuItem.Text = "Every Month"
        '
        'Interval3ToolStripMenuItem
        '
        Me.Interval3ToolStripMenuItem.Name = "Interval3ToolStripMenuItem"
        Me.Interval3ToolStripMenuItem.Tag = "3"
        Me.Interval3ToolStripMenuItem.Text = "Every 3 Months"
        '
        'Interval6ToolStripMenuItem
        '
        Me.Interval6ToolStripMenuItem.Name = "Interval6ToolStripMenuItem"
        Me.Interval6ToolStripMenuItem.Tag = "6"
        Me.Interval6ToolStripMenuItem.Text = "Every 6 Months"
        '
        'Interval12ToolStripMenuItem
        '
        Me.Interval12ToolStripMenuItem.Name = "Interval12ToolStripMenuItem"
        Me.Interval12ToolStripMenuItem.Tag = "12"
        Me.Interval12ToolStripMenuItem.Text = "Every 12 Months"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'tmrDownloadTimeout
        '
        Me.tmrDownloadTimeout.Interval = 5000
        '
        'tmrDriverUpdateStatusSync
        '
        Me.tmrDriverUpdateStatusSync.Interval = 1000
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(500, 420)
        Me.Controls.Add(Me.picBanner)
        Me.Controls.Add(Me.lblDrivers)
        Me.Controls.Add(Me.dgvDrivers)
        Me.Controls.Add(Me.cmdDriverUpdate)
        Me.Controls.Add(Me.lblFirmware)
        Me.Controls.Add(Me.dgvFirmware)
        Me.Controls.Add(Me.cmdFirmwareUpdate)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SolsaTix"
        CType(Me.picBanner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvDrivers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvFirmware, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picBanner As System.Windows.Forms.PictureBox
    Friend WithEvents lblDrivers As System.Windows.Forms.Label
    Friend WithEvents dgvDrivers As System.Windows.Forms.DataGridView
    Friend WithEvents DriverLink As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DriverPrinter As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DriverVersion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LatestDriver As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DriverStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cmdDriverUpdate As System.Windows.Forms.Button
    Friend WithEvents lblFirmware As System.Windows.Forms.Label
    Friend WithEvents dgvFirmware As System.Windows.Forms.DataGridView
    Friend WithEvents ServerDataIndex As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FirmwarePrinter As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FirmwareDriverVersion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LatestFirmware As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cmdFirmwareUpdate As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents tsProgressLbl As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents toolUserGuide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolRegisterPrinter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolCheckUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RunOnStartupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimedUpdatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetUpdateIntervalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDummy1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Interval1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Interval3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Interval6ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Interval12ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrUpdateCheck As System.Windows.Forms.Timer
    Friend WithEvents tmrDownloadTimeout As System.Windows.Forms.Timer
    Friend WithEvents tmrDriverUpdateStatusSync As System.Windows.Forms.Timer
End Class
