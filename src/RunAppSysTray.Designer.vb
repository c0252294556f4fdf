<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RunAppSysTray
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
    'Required by the Windows Form Designer
    'Do not modify the method using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RunAppSysTray))
        Me.btnMinToTray = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ntfSystemInfo = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.mnuCtx = New System.Windows.Forms.ContextMenu()
        Me.mnuOpenPTSTaskList = New System.Windows.Forms.MenuItem()
        Me.mnuOpenPTSBackupList = New System.Windows.Forms.MenuItem()
        Me.mnuRunRAST = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.mnuExitApp = New System.Windows.Forms.MenuItem()
        Me.mnuMain = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem()
        Me.mnuExit = New System.Windows.Forms.MenuItem()
        Me.mnuSettings = New System.Windows.Forms.MenuItem()
        Me.mnuSettingsClearAll = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.mnuSettingsOpen = New System.Windows.Forms.MenuItem()
        Me.mnuSettingsSave = New System.Windows.Forms.MenuItem()
        Me.mnuSettingsSaveAs = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnuSettingsStartupShortcut = New System.Windows.Forms.MenuItem()
        Me.mnuLogs = New System.Windows.Forms.MenuItem()
        Me.mnuLogsApplication = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.mnuAbout = New System.Windows.Forms.MenuItem()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lvApp = New System.Windows.Forms.ListView()
        Me.chType = New System.Windows.Forms.ColumnHeader()
        Me.chDesc = New System.Windows.Forms.ColumnHeader()
        Me.chFilename = New System.Windows.Forms.ColumnHeader()
        Me.chCLP = New System.Windows.Forms.ColumnHeader()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.btnMoveDown = New System.Windows.Forms.Button()
        Me.btnMoveUp = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.ofdSource = New System.Windows.Forms.OpenFileDialog()
        Me.sfdINI = New System.Windows.Forms.SaveFileDialog()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnMinToTray
        '
        Me.btnMinToTray.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnMinToTray.Location = New System.Drawing.Point(3, 299)
        Me.btnMinToTray.Name = "btnMinToTray"
        Me.btnMinToTray.Size = New System.Drawing.Size(108, 24)
        Me.btnMinToTray.TabIndex = 0
        Me.btnMinToTray.Text = "&Minimize to Tray"
        Me.btnMinToTray.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.Label1, 2)
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(832, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Configure the applications (EXEC) and files (FILE) below.  Command Line Parameter" & _
            "s can be added to applications (EXEC's) only."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ntfSystemInfo
        '
        Me.ntfSystemInfo.ContextMenu = Me.mnuCtx
        Me.ntfSystemInfo.Icon = CType(resources.GetObject("ntfSystemInfo.Icon"), System.Drawing.Icon)
        Me.ntfSystemInfo.Visible = True
        '
        'mnuCtx
        '
        Me.mnuCtx.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOpenPTSTaskList, Me.mnuOpenPTSBackupList, Me.mnuRunRAST, Me.MenuItem1, Me.mnuExitApp})
        '
        'mnuOpenPTSTaskList
        '
        Me.mnuOpenPTSTaskList.Index = 0
        Me.mnuOpenPTSTaskList.Text = "Open PTS Task List"
        '
        'mnuOpenPTSBackupList
        '
        Me.mnuOpenPTSBackupList.Index = 1
        Me.mnuOpenPTSBackupList.Text = "Open PTS Backup List"
        '
        'mnuRunRAST
        '
        Me.mnuRunRAST.Index = 2
        Me.mnuRunRAST.Text = "Run RAST"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 3
        Me.MenuItem1.Text = "-"
        '
        'mnuExitApp
        '
        Me.mnuExitApp.Index = 4
        Me.mnuExitApp.Text = "Exit"
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuSettings, Me.mnuLogs, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 0
        Me.mnuExit.Text = "E&xit"
        '
        'mnuSettings
        '
        Me.mnuSettings.Index = 1
        Me.mnuSettings.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSettingsClearAll, Me.MenuItem4, Me.mnuSettingsOpen, Me.mnuSettingsSave, Me.mnuSettingsSaveAs, Me.MenuItem2, Me.mnuSettingsStartupShortcut})
        Me.mnuSettings.Text = "&Settings"
        '
        'mnuSettingsClearAll
        '
        Me.mnuSettingsClearAll.Index = 0
        Me.mnuSettingsClearAll.Text = "&Clear All..."
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 1
        Me.MenuItem4.Text = "-"
        '
        'mnuSettingsOpen
        '
        Me.mnuSettingsOpen.Index = 2
        Me.mnuSettingsOpen.Text = "&Open INI File..."
        '
        'mnuSettingsSave
        '
        Me.mnuSettingsSave.Index = 3
        Me.mnuSettingsSave.Text = "&Save INI File"
        '
        'mnuSettingsSaveAs
        '
        Me.mnuSettingsSaveAs.Index = 4
        Me.mnuSettingsSaveAs.Text = "Save INI File &As..."
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 5
        Me.MenuItem2.Text = "-"
        '
        'mnuSettingsStartupShortcut
        '
        Me.mnuSettingsStartupShortcut.Index = 6
        Me.mnuSettingsStartupShortcut.Text = "Use &This INI File on Startup"
        '
        'mnuLogs
        '
        Me.mnuLogs.Index = 2
        Me.mnuLogs.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLogsApplication})
        Me.mnuLogs.Text = "&Logs"
        '
        'mnuLogsApplication
        '
        Me.mnuLogsApplication.Index = 0
        Me.mnuLogsApplication.Text = "View &Application Log..."
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 3
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAbout})
        Me.mnuHelp.Text = "&Help"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 0
        Me.mnuAbout.Text = "&About..."
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lvApp, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.AddColumns
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(838, 373)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'lvApp
        '
        Me.lvApp.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chType, Me.chDesc, Me.chFilename, Me.chCLP})
        Me.lvApp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvApp.FullRowSelect = True
        Me.lvApp.GridLines = True
        Me.lvApp.HideSelection = False
        Me.lvApp.Location = New System.Drawing.Point(3, 23)
        Me.lvApp.MultiSelect = False
        Me.lvApp.Name = "lvApp"
        Me.lvApp.ShowItemToolTips = True
        Me.lvApp.Size = New System.Drawing.Size(712, 347)
        Me.lvApp.TabIndex = 2
        Me.lvApp.UseCompatibleStateImageBehavior = False
        Me.lvApp.View = System.Windows.Forms.View.Details
        '
        'chType
        '
        Me.chType.Text = "Type"
        Me.chType.Width = 44
        '
        'chDesc
        '
        Me.chDesc.Text = "Description"
        Me.chDesc.Width = 126
        '
        'chFilename
        '
        Me.chFilename.Text = "Filename"
        Me.chFilename.Width = 300
        '
        'chCLP
        '
        Me.chCLP.Text = "Command Line Parameters"
        Me.chCLP.Width = 199
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.btnTest, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.btnMoveDown, 0, 8)
        Me.TableLayoutPanel2.Controls.Add(Me.btnMoveUp, 0, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.btnDelete, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.btnEdit, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.btnAdd, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.btnMinToTray, 0, 10)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(721, 23)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 11
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 41.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(114, 326)
        Me.TableLayoutPanel2.TabIndex = 3
        '
        'btnTest
        '
        Me.btnTest.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnTest.Location = New System.Drawing.Point(3, 24)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(108, 24)
        Me.btnTest.TabIndex = 6
        Me.btnTest.Text = "&Test"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'btnMoveDown
        '
        Me.btnMoveDown.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnMoveDown.Location = New System.Drawing.Point(3, 224)
        Me.btnMoveDown.Name = "btnMoveDown"
        Me.btnMoveDown.Size = New System.Drawing.Size(108, 24)
        Me.btnMoveDown.TabIndex = 5
        Me.btnMoveDown.Text = "Move D&own"
        Me.btnMoveDown.UseVisualStyleBackColor = True
        '
        'btnMoveUp
        '
        Me.btnMoveUp.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnMoveUp.Location = New System.Drawing.Point(3, 194)
        Me.btnMoveUp.Name = "btnMoveUp"
        Me.btnMoveUp.Size = New System.Drawing.Size(108, 24)
        Me.btnMoveUp.TabIndex = 4
        Me.btnMoveUp.Text = "Move &Up"
        Me.btnMoveUp.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnDelete.Location = New System.Drawing.Point(3, 154)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(108, 24)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Text = "&Delete..."
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnEdit
        '
        Me.btnEdit.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnEdit.Location = New System.Drawing.Point(3, 124)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(108, 24)
        Me.btnEdit.TabIndex = 2
        Me.btnEdit.Text = "&Edit..."
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnAdd.Location = New System.Drawing.Point(3, 95)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(108, 23)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "&Add..."
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'ofdSource
        '
        Me.ofdSource.FileName = "OpenFileDialog1"
        '
        'RunAppSysTray
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(838, 373)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.MinimumSize = New System.Drawing.Size(8, 411)
        Me.Name = "RunAppSysTray"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnMinToTray As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ntfSystemInfo As System.Windows.Forms.NotifyIcon
    Friend WithEvents mnuCtx As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuOpenPTSTaskList As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenPTSBackupList As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRunRAST As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExitApp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lvApp As System.Windows.Forms.ListView
    Friend WithEvents chType As System.Windows.Forms.ColumnHeader
    Friend WithEvents chFilename As System.Windows.Forms.ColumnHeader
    Friend WithEvents chCLP As System.Windows.Forms.ColumnHeader
    Friend WithEvents chDesc As System.Windows.Forms.ColumnHeader
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents ofdSource As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnMoveUp As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnMoveDown As System.Windows.Forms.Button
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents mnuSettings As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSettingsClearAll As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSettingsOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSettingsSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSettingsSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents sfdINI As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnuLogs As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLogsApplication As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSettingsStartupShortcut As System.Windows.Forms.MenuItem

End Class
