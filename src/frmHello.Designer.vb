<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHello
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
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.cmdImportSoundFile = New System.Windows.Forms.Button()
        Me.lblLanguage = New System.Windows.Forms.Label()
        Me.cboLanguages = New System.Windows.Forms.ComboBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.cmdEndProgram = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.cmdCopyright = New System.Windows.Forms.Button()
        Me.lblFindNewDevice = New System.Windows.Forms.Label()
        Me.cmdSearchNewDevice = New System.Windows.Forms.Button()
        Me.cboDevices = New System.Windows.Forms.ComboBox()
        Me.cmdParameter = New System.Windows.Forms.Button()
        Me.lblConnectionTabelle = New System.Windows.Forms.Label()
        Me.dgvConnectionTable = New System.Windows.Forms.DataGridView()
        Me.ColumnIP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnUser = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnPassword = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtPathSoundsFtOriginal = New System.Windows.Forms.TextBox()
        Me.txtPathSoundsFtReady = New System.Windows.Forms.TextBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.cmdSearchPathSoundsFtOriginal = New System.Windows.Forms.Button()
        Me.cmdSearchPathSoundsFtReady = New System.Windows.Forms.Button()
        Me.lblPathSoundsFtOriginal = New System.Windows.Forms.Label()
        Me.lblPathSoundsFtReady = New System.Windows.Forms.Label()
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
        Me.rtfBoxCopyrightHelp = New System.Windows.Forms.RichTextBox()
        Me.dgvSoundTable = New System.Windows.Forms.DataGridView()
        Me.lblSoundTable = New System.Windows.Forms.Label()
        Me.cmdPlaySoundOnPC = New System.Windows.Forms.Button()
        Me.cmdDisconnect = New System.Windows.Forms.Button()
        Me.cmdConnect = New System.Windows.Forms.Button()
        Me.cmdPlaySoundOnTXT = New System.Windows.Forms.Button()
        Me.cmdSoundTableResetToStandard = New System.Windows.Forms.Button()
        Me.cmdSoundTableFillFromActiveTXT = New System.Windows.Forms.Button()
        Me.cmdUpdateTXT = New System.Windows.Forms.Button()
        Me.ColumnType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnNewDef = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ColumnChanged = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.dgvConnectionTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvSoundTable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'cmdImportSoundFile
        '
        Me.cmdImportSoundFile.Location = New System.Drawing.Point(12, 299)
        Me.cmdImportSoundFile.Name = "cmdImportSoundFile"
        Me.cmdImportSoundFile.Size = New System.Drawing.Size(135, 30)
        Me.cmdImportSoundFile.TabIndex = 1
        Me.cmdImportSoundFile.Text = "Import Sound File..."
        Me.cmdImportSoundFile.UseVisualStyleBackColor = True
        '
        'lblLanguage
        '
        Me.lblLanguage.AutoSize = True
        Me.lblLanguage.Location = New System.Drawing.Point(12, 9)
        Me.lblLanguage.Name = "lblLanguage"
        Me.lblLanguage.Size = New System.Drawing.Size(94, 13)
        Me.lblLanguage.TabIndex = 13
        Me.lblLanguage.Text = "Choose Language"
        '
        'cboLanguages
        '
        Me.cboLanguages.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLanguages.FormattingEnabled = True
        Me.cboLanguages.Location = New System.Drawing.Point(12, 25)
        Me.cboLanguages.Name = "cboLanguages"
        Me.cboLanguages.Size = New System.Drawing.Size(135, 21)
        Me.cboLanguages.Sorted = True
        Me.cboLanguages.TabIndex = 12
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel4})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 528)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(922, 22)
        Me.StatusStrip1.TabIndex = 14
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        Me.ToolStripProgressBar1.Visible = False
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.ForeColor = System.Drawing.Color.Red
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.ForeColor = System.Drawing.Color.Red
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(0, 17)
        Me.ToolStripStatusLabel4.Visible = False
        '
        'cmdEndProgram
        '
        Me.cmdEndProgram.Location = New System.Drawing.Point(12, 481)
        Me.cmdEndProgram.Name = "cmdEndProgram"
        Me.cmdEndProgram.Size = New System.Drawing.Size(135, 30)
        Me.cmdEndProgram.TabIndex = 15
        Me.cmdEndProgram.Text = "End Program"
        Me.cmdEndProgram.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.Location = New System.Drawing.Point(12, 436)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(135, 30)
        Me.cmdHelp.TabIndex = 16
        Me.cmdHelp.Text = "Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'cmdCopyright
        '
        Me.cmdCopyright.Location = New System.Drawing.Point(12, 391)
        Me.cmdCopyright.Name = "cmdCopyright"
        Me.cmdCopyright.Size = New System.Drawing.Size(135, 30)
        Me.cmdCopyright.TabIndex = 17
        Me.cmdCopyright.Text = "Copyright"
        Me.cmdCopyright.UseVisualStyleBackColor = True
        '
        'lblFindNewDevice
        '
        Me.lblFindNewDevice.AutoSize = True
        Me.lblFindNewDevice.Location = New System.Drawing.Point(9, 89)
        Me.lblFindNewDevice.Name = "lblFindNewDevice"
        Me.lblFindNewDevice.Size = New System.Drawing.Size(80, 13)
        Me.lblFindNewDevice.TabIndex = 20
        Me.lblFindNewDevice.Text = "Choose Device"
        '
        'cmdSearchNewDevice
        '
        Me.cmdSearchNewDevice.Location = New System.Drawing.Point(12, 54)
        Me.cmdSearchNewDevice.Name = "cmdSearchNewDevice"
        Me.cmdSearchNewDevice.Size = New System.Drawing.Size(135, 30)
        Me.cmdSearchNewDevice.TabIndex = 19
        Me.cmdSearchNewDevice.Text = "Find Devices ..."
        Me.cmdSearchNewDevice.UseVisualStyleBackColor = True
        '
        'cboDevices
        '
        Me.cboDevices.FormattingEnabled = True
        Me.cboDevices.Location = New System.Drawing.Point(12, 105)
        Me.cboDevices.Name = "cboDevices"
        Me.cboDevices.Size = New System.Drawing.Size(135, 21)
        Me.cboDevices.Sorted = True
        Me.cboDevices.TabIndex = 18
        '
        'cmdParameter
        '
        Me.cmdParameter.Location = New System.Drawing.Point(12, 345)
        Me.cmdParameter.Name = "cmdParameter"
        Me.cmdParameter.Size = New System.Drawing.Size(135, 30)
        Me.cmdParameter.TabIndex = 21
        Me.cmdParameter.Text = "Parameter"
        Me.cmdParameter.UseVisualStyleBackColor = True
        '
        'lblConnectionTabelle
        '
        Me.lblConnectionTabelle.AutoSize = True
        Me.lblConnectionTabelle.Location = New System.Drawing.Point(166, 329)
        Me.lblConnectionTabelle.Name = "lblConnectionTabelle"
        Me.lblConnectionTabelle.Size = New System.Drawing.Size(91, 13)
        Me.lblConnectionTabelle.TabIndex = 31
        Me.lblConnectionTabelle.Text = "Connection Table"
        Me.lblConnectionTabelle.Visible = False
        '
        'dgvConnectionTable
        '
        Me.dgvConnectionTable.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvConnectionTable.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnIP, Me.ColumnUser, Me.ColumnPassword})
        Me.dgvConnectionTable.Location = New System.Drawing.Point(169, 345)
        Me.dgvConnectionTable.Name = "dgvConnectionTable"
        Me.dgvConnectionTable.Size = New System.Drawing.Size(385, 101)
        Me.dgvConnectionTable.TabIndex = 30
        Me.dgvConnectionTable.Visible = False
        '
        'ColumnIP
        '
        Me.ColumnIP.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColumnIP.HeaderText = "IP Address"
        Me.ColumnIP.Name = "ColumnIP"
        '
        'ColumnUser
        '
        Me.ColumnUser.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColumnUser.HeaderText = "Login Root User Name"
        Me.ColumnUser.Name = "ColumnUser"
        '
        'ColumnPassword
        '
        Me.ColumnPassword.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColumnPassword.HeaderText = "Login Root Password"
        Me.ColumnPassword.Name = "ColumnPassword"
        '
        'txtPathSoundsFtOriginal
        '
        Me.txtPathSoundsFtOriginal.Location = New System.Drawing.Point(169, 210)
        Me.txtPathSoundsFtOriginal.Name = "txtPathSoundsFtOriginal"
        Me.txtPathSoundsFtOriginal.ReadOnly = True
        Me.txtPathSoundsFtOriginal.Size = New System.Drawing.Size(300, 20)
        Me.txtPathSoundsFtOriginal.TabIndex = 32
        Me.txtPathSoundsFtOriginal.Visible = False
        '
        'txtPathSoundsFtReady
        '
        Me.txtPathSoundsFtReady.Location = New System.Drawing.Point(169, 283)
        Me.txtPathSoundsFtReady.Name = "txtPathSoundsFtReady"
        Me.txtPathSoundsFtReady.ReadOnly = True
        Me.txtPathSoundsFtReady.Size = New System.Drawing.Size(300, 20)
        Me.txtPathSoundsFtReady.TabIndex = 33
        Me.txtPathSoundsFtReady.Visible = False
        '
        'cmdSearchPathSoundsFtOriginal
        '
        Me.cmdSearchPathSoundsFtOriginal.Location = New System.Drawing.Point(479, 210)
        Me.cmdSearchPathSoundsFtOriginal.Name = "cmdSearchPathSoundsFtOriginal"
        Me.cmdSearchPathSoundsFtOriginal.Size = New System.Drawing.Size(75, 23)
        Me.cmdSearchPathSoundsFtOriginal.TabIndex = 34
        Me.cmdSearchPathSoundsFtOriginal.Text = "Search"
        Me.cmdSearchPathSoundsFtOriginal.UseVisualStyleBackColor = True
        Me.cmdSearchPathSoundsFtOriginal.Visible = False
        '
        'cmdSearchPathSoundsFtReady
        '
        Me.cmdSearchPathSoundsFtReady.Location = New System.Drawing.Point(479, 285)
        Me.cmdSearchPathSoundsFtReady.Name = "cmdSearchPathSoundsFtReady"
        Me.cmdSearchPathSoundsFtReady.Size = New System.Drawing.Size(75, 23)
        Me.cmdSearchPathSoundsFtReady.TabIndex = 35
        Me.cmdSearchPathSoundsFtReady.Text = "Search"
        Me.cmdSearchPathSoundsFtReady.UseVisualStyleBackColor = True
        Me.cmdSearchPathSoundsFtReady.Visible = False
        '
        'lblPathSoundsFtOriginal
        '
        Me.lblPathSoundsFtOriginal.AutoSize = True
        Me.lblPathSoundsFtOriginal.Location = New System.Drawing.Point(166, 194)
        Me.lblPathSoundsFtOriginal.Name = "lblPathSoundsFtOriginal"
        Me.lblPathSoundsFtOriginal.Size = New System.Drawing.Size(115, 13)
        Me.lblPathSoundsFtOriginal.TabIndex = 36
        Me.lblPathSoundsFtOriginal.Text = "Path Original ft Sounds"
        Me.lblPathSoundsFtOriginal.Visible = False
        '
        'lblPathSoundsFtReady
        '
        Me.lblPathSoundsFtReady.AutoSize = True
        Me.lblPathSoundsFtReady.Location = New System.Drawing.Point(166, 267)
        Me.lblPathSoundsFtReady.Name = "lblPathSoundsFtReady"
        Me.lblPathSoundsFtReady.Size = New System.Drawing.Size(154, 13)
        Me.lblPathSoundsFtReady.TabIndex = 37
        Me.lblPathSoundsFtReady.Text = "Path Sounds Ready for Upload"
        Me.lblPathSoundsFtReady.Visible = False
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'rtfBoxCopyrightHelp
        '
        Me.rtfBoxCopyrightHelp.BackColor = System.Drawing.SystemColors.Control
        Me.rtfBoxCopyrightHelp.Location = New System.Drawing.Point(169, 479)
        Me.rtfBoxCopyrightHelp.Name = "rtfBoxCopyrightHelp"
        Me.rtfBoxCopyrightHelp.ReadOnly = True
        Me.rtfBoxCopyrightHelp.Size = New System.Drawing.Size(385, 32)
        Me.rtfBoxCopyrightHelp.TabIndex = 38
        Me.rtfBoxCopyrightHelp.Text = ""
        Me.rtfBoxCopyrightHelp.Visible = False
        '
        'dgvSoundTable
        '
        Me.dgvSoundTable.AllowUserToAddRows = False
        Me.dgvSoundTable.AllowUserToDeleteRows = False
        Me.dgvSoundTable.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSoundTable.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnType, Me.ColumnId, Me.ColumnNewDef, Me.ColumnChanged})
        Me.dgvSoundTable.Location = New System.Drawing.Point(169, 40)
        Me.dgvSoundTable.Name = "dgvSoundTable"
        Me.dgvSoundTable.Size = New System.Drawing.Size(385, 86)
        Me.dgvSoundTable.TabIndex = 39
        '
        'lblSoundTable
        '
        Me.lblSoundTable.AutoSize = True
        Me.lblSoundTable.Location = New System.Drawing.Point(166, 24)
        Me.lblSoundTable.Name = "lblSoundTable"
        Me.lblSoundTable.Size = New System.Drawing.Size(68, 13)
        Me.lblSoundTable.TabIndex = 40
        Me.lblSoundTable.Text = "Sound Table"
        '
        'cmdPlaySoundOnPC
        '
        Me.cmdPlaySoundOnPC.Location = New System.Drawing.Point(169, 132)
        Me.cmdPlaySoundOnPC.Name = "cmdPlaySoundOnPC"
        Me.cmdPlaySoundOnPC.Size = New System.Drawing.Size(135, 30)
        Me.cmdPlaySoundOnPC.TabIndex = 41
        Me.cmdPlaySoundOnPC.Text = "Play Sound on PC"
        Me.cmdPlaySoundOnPC.UseVisualStyleBackColor = True
        '
        'cmdDisconnect
        '
        Me.cmdDisconnect.Enabled = False
        Me.cmdDisconnect.Location = New System.Drawing.Point(12, 168)
        Me.cmdDisconnect.Name = "cmdDisconnect"
        Me.cmdDisconnect.Size = New System.Drawing.Size(135, 30)
        Me.cmdDisconnect.TabIndex = 43
        Me.cmdDisconnect.Text = "Disconnect Device"
        Me.cmdDisconnect.UseVisualStyleBackColor = True
        '
        'cmdConnect
        '
        Me.cmdConnect.Location = New System.Drawing.Point(12, 132)
        Me.cmdConnect.Name = "cmdConnect"
        Me.cmdConnect.Size = New System.Drawing.Size(135, 30)
        Me.cmdConnect.TabIndex = 42
        Me.cmdConnect.Text = "Connect Device"
        Me.cmdConnect.UseVisualStyleBackColor = True
        '
        'cmdPlaySoundOnTXT
        '
        Me.cmdPlaySoundOnTXT.Enabled = False
        Me.cmdPlaySoundOnTXT.Location = New System.Drawing.Point(310, 132)
        Me.cmdPlaySoundOnTXT.Name = "cmdPlaySoundOnTXT"
        Me.cmdPlaySoundOnTXT.Size = New System.Drawing.Size(135, 30)
        Me.cmdPlaySoundOnTXT.TabIndex = 44
        Me.cmdPlaySoundOnTXT.Text = "Play Sound on TXT"
        Me.cmdPlaySoundOnTXT.UseVisualStyleBackColor = True
        '
        'cmdSoundTableResetToStandard
        '
        Me.cmdSoundTableResetToStandard.Location = New System.Drawing.Point(592, 132)
        Me.cmdSoundTableResetToStandard.Name = "cmdSoundTableResetToStandard"
        Me.cmdSoundTableResetToStandard.Size = New System.Drawing.Size(135, 30)
        Me.cmdSoundTableResetToStandard.TabIndex = 45
        Me.cmdSoundTableResetToStandard.Text = "Standard Setup"
        Me.cmdSoundTableResetToStandard.UseVisualStyleBackColor = True
        '
        'cmdSoundTableFillFromActiveTXT
        '
        Me.cmdSoundTableFillFromActiveTXT.Enabled = False
        Me.cmdSoundTableFillFromActiveTXT.Location = New System.Drawing.Point(451, 132)
        Me.cmdSoundTableFillFromActiveTXT.Name = "cmdSoundTableFillFromActiveTXT"
        Me.cmdSoundTableFillFromActiveTXT.Size = New System.Drawing.Size(135, 30)
        Me.cmdSoundTableFillFromActiveTXT.TabIndex = 46
        Me.cmdSoundTableFillFromActiveTXT.Text = "Copy from TXT"
        Me.cmdSoundTableFillFromActiveTXT.UseVisualStyleBackColor = True
        '
        'cmdUpdateTXT
        '
        Me.cmdUpdateTXT.Enabled = False
        Me.cmdUpdateTXT.Location = New System.Drawing.Point(733, 132)
        Me.cmdUpdateTXT.Name = "cmdUpdateTXT"
        Me.cmdUpdateTXT.Size = New System.Drawing.Size(135, 30)
        Me.cmdUpdateTXT.TabIndex = 47
        Me.cmdUpdateTXT.Text = "Update TXT"
        Me.cmdUpdateTXT.UseVisualStyleBackColor = True
        '
        'ColumnType
        '
        Me.ColumnType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColumnType.HeaderText = "Type"
        Me.ColumnType.Name = "ColumnType"
        Me.ColumnType.ReadOnly = True
        '
        'ColumnId
        '
        Me.ColumnId.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColumnId.HeaderText = "Id"
        Me.ColumnId.Name = "ColumnId"
        Me.ColumnId.ReadOnly = True
        '
        'ColumnNewDef
        '
        Me.ColumnNewDef.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColumnNewDef.HeaderText = "New Definition"
        Me.ColumnNewDef.MaxDropDownItems = 30
        Me.ColumnNewDef.Name = "ColumnNewDef"
        '
        'ColumnChanged
        '
        Me.ColumnChanged.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColumnChanged.HeaderText = "Data Changed"
        Me.ColumnChanged.Name = "ColumnChanged"
        Me.ColumnChanged.ReadOnly = True
        Me.ColumnChanged.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColumnChanged.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'frmHello
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(922, 550)
        Me.Controls.Add(Me.cmdUpdateTXT)
        Me.Controls.Add(Me.cmdSoundTableFillFromActiveTXT)
        Me.Controls.Add(Me.cmdSoundTableResetToStandard)
        Me.Controls.Add(Me.cmdPlaySoundOnTXT)
        Me.Controls.Add(Me.cmdDisconnect)
        Me.Controls.Add(Me.cmdConnect)
        Me.Controls.Add(Me.cmdPlaySoundOnPC)
        Me.Controls.Add(Me.lblSoundTable)
        Me.Controls.Add(Me.dgvSoundTable)
        Me.Controls.Add(Me.rtfBoxCopyrightHelp)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.lblPathSoundsFtReady)
        Me.Controls.Add(Me.lblPathSoundsFtOriginal)
        Me.Controls.Add(Me.cmdSearchPathSoundsFtReady)
        Me.Controls.Add(Me.cmdSearchPathSoundsFtOriginal)
        Me.Controls.Add(Me.txtPathSoundsFtReady)
        Me.Controls.Add(Me.txtPathSoundsFtOriginal)
        Me.Controls.Add(Me.lblConnectionTabelle)
        Me.Controls.Add(Me.dgvConnectionTable)
        Me.Controls.Add(Me.cmdParameter)
        Me.Controls.Add(Me.lblFindNewDevice)
        Me.Controls.Add(Me.cmdSearchNewDevice)
        Me.Controls.Add(Me.cboDevices)
        Me.Controls.Add(Me.cmdCopyright)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdEndProgram)
        Me.Controls.Add(Me.lblLanguage)
        Me.Controls.Add(Me.cboLanguages)
        Me.Controls.Add(Me.cmdImportSoundFile)
        Me.Name = "frmHello"
        Me.Text = "Form1"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.dgvConnectionTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvSoundTable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdImportSoundFile As System.Windows.Forms.Button
    Friend WithEvents lblLanguage As System.Windows.Forms.Label
    Friend WithEvents cboLanguages As System.Windows.Forms.ComboBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmdEndProgram As System.Windows.Forms.Button
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents cmdCopyright As System.Windows.Forms.Button
    Friend WithEvents lblFindNewDevice As System.Windows.Forms.Label
    Friend WithEvents cmdSearchNewDevice As System.Windows.Forms.Button
    Friend WithEvents cboDevices As System.Windows.Forms.ComboBox
    Friend WithEvents cmdParameter As System.Windows.Forms.Button
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents lblConnectionTabelle As System.Windows.Forms.Label
    Friend WithEvents dgvConnectionTable As System.Windows.Forms.DataGridView
    Friend WithEvents ColumnIP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnUser As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnPassword As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtPathSoundsFtOriginal As System.Windows.Forms.TextBox
    Friend WithEvents txtPathSoundsFtReady As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmdSearchPathSoundsFtOriginal As System.Windows.Forms.Button
    Friend WithEvents cmdSearchPathSoundsFtReady As System.Windows.Forms.Button
    Friend WithEvents lblPathSoundsFtOriginal As System.Windows.Forms.Label
    Friend WithEvents lblPathSoundsFtReady As System.Windows.Forms.Label
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents rtfBoxCopyrightHelp As System.Windows.Forms.RichTextBox
    Friend WithEvents dgvSoundTable As System.Windows.Forms.DataGridView
    Friend WithEvents lblSoundTable As System.Windows.Forms.Label
    Friend WithEvents cmdPlaySoundOnPC As System.Windows.Forms.Button
    Friend WithEvents cmdDisconnect As System.Windows.Forms.Button
    Friend WithEvents cmdConnect As System.Windows.Forms.Button
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmdPlaySoundOnTXT As System.Windows.Forms.Button
    Friend WithEvents cmdSoundTableFillFromActiveTXT As System.Windows.Forms.Button
    Friend WithEvents cmdSoundTableResetToStandard As System.Windows.Forms.Button
    Friend WithEvents cmdUpdateTXT As System.Windows.Forms.Button
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ColumnType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnNewDef As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents ColumnChanged As System.Windows.Forms.DataGridViewCheckBoxColumn

End Class
