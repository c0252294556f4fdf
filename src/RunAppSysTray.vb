' Runs a tray-resident launcher. The form hides on start and shows a notification icon, and its
' context menu lists the configured entries so each one can be started from the tray. Entries live
' in a four-column list view (type, description, file name, parameters) that is loaded from and
' saved to an INI file through RunAppSysTrayIni and clsAppListItems. Edits set the Dirty flag, and
' SaveOnDirty asks the user before opening, clearing, minimizing or exiting. A shutdown flag, set
' from window messages and session events, lets the form close without prompts when Windows ends
' the session.
Imports SSUtilsTypes
Imports RunAppSysTrayIni
Imports Microsoft.Win32
Imports System.IO

Partial Public Class RunAppSysTray
    Public Const RAST_INI As String = "RunAppSysTray.INI"
    Public Const RAST_KEY_INI As String = "ini"
    ''' <summary>
    ''' Number of fixed context-menu items placed before the per-entry items; mnuRunApp subtracts it
    ''' to turn a menu index into a list row.
    ''' </summary>
    Private iBaseMenuCnt As Int32 = 0
    ''' <summary>
    ''' Full path of the INI file in use; an empty value means no file has been chosen yet, and
    ''' saving will then ask for one.
    ''' </summary>
    Private IniFilename As String = ""
    ''' <summary>
    ''' True when the list differs from what was last loaded or saved; IniSettingsLoad,
    ''' IniSettingsClear and a successful save reset it.
    ''' </summary>
    Dim Dirty As Boolean = False
    ''' <summary>
    ''' When True, the form stays visible after Shown and closing only asks about saving, skipping
    ''' the exit/minimize choice; the Load handler sets it to False.
    ''' </summary>
    Private InDebugMode As Boolean = False

    Private Const MSG_SETTINGS_SAVE_OPEN As String = "The current settings have changed. Do you want to save them before opening the new INI file? [Cancel] to return to the current settings."
    Private Const MSG_SETTINGS_SAVE_EXIT As String = "The current settings have changed. Do you want to save them before exiting? [Cancel] to return to the current settings."
    Private Const MSG_SETTINGS_SAVE_CLEAR As String = "The current settings have changed. Do you want to save them before clearing? [Cancel] to return to the current settings."
    Private Const MSG_SETTINGS_SAVE_MIN_TO_TRAY As String = "The current settings have changed. Do you want to save them before minimizing to the System Tray? [Cancel] to return to the current settings."
    Private Const MSG_STARTUP_SHORCUTS_SUCCESS As String = "Startup shortcut was created successfully!  Shortcut name:"
    Private Const MSG_STARTUP_SHORCUTS_FAIL As String = "Creation of Startup shortcut failed!  Shortcut name:"
    Private Const MSG_EXIT As String = "Please select one of the following:" & vbCrLf & _
                                        vbCrLf & _
                                        "[Yes]" & vbTab & "Exit RunAppSysTray, removing it from the System Tray." & vbCrLf & _
                                        "[No]" & vbTab & "Minimize RunAppSysTray to the System Tray." & vbCrLf & _
                                        "[Cancel]" & vbTab & "Leave RunAppSysTRay running."
    Private Const ERR_FILE_NOT_FOUND_1 As String = "Unable to find the INI file provided on the command line: "
    Private Const ERR_FILE_NOT_FOUND_2 As String = vbCrLf & vbCrLf & _
                                                   "Reverting to the default INI file: [RunAppSysTray.INI]"
    Private Const ERR_INI_FILENAME_EMPTY As String = "Please save the settings to an INI file " & _
                                                     "before using this option."

    ''' <summary>
    ''' Shared so WndProc and SessionEnding can flag an ending session before FormClosing runs;
    ''' FormClosing clears it again once it has allowed the close.
    ''' </summary>
    Private Shared WindowsShuttingDown As Boolean = False
    Private Const WM_QUERYENDSESSION As Int32 = &H11

    ''' <summary>
    ''' Windows sends WM_QUERYENDSESSION (0x11) before it closes windows for a logoff or shutdown,
    ''' so setting the flag here makes the next FormClosing skip its prompts.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_QUERYENDSESSION Then WindowsShuttingDown = True
        MyBase.WndProc(m)
    End Sub

    Private Sub PowerModeChanged(sender As Object, e As Microsoft.Win32.PowerModeChangedEventArgs)
        Select Case e.Mode
            Case Microsoft.Win32.PowerModes.Resume
            Case Microsoft.Win32.PowerModes.StatusChange
            Case Microsoft.Win32.PowerModes.Suspend
        End Select
    End Sub

    ''' <summary>
    ''' Only Logoff and SystemShutdown set the flag; other reasons leave the normal close prompts in
    ''' place.
    ''' </summary>
    Private Sub SessionEnding(sender As Object, e As Microsoft.Win32.SessionEndingEventArgs)
        Select Case e.Reason
            Case Microsoft.Win32.SessionEndReasons.Logoff
                WindowsShuttingDown = True
            Case Microsoft.Win32.SessionEndReasons.SystemShutdown
                WindowsShuttingDown = True
        End Select
    End Sub

    ''' <summary>
    ''' Chooses how a close request is handled: in debug mode, just the save prompt; during session
    ''' end, close at once; otherwise a Yes/No/Cancel choice between exiting, minimizing and staying
    ''' open.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If InDebugMode Then
            e.Cancel = CancelCloseForm()
            ' Hides the tray icon only when the close goes ahead, so no stale icon stays in the
            ' tray.
            If Not e.Cancel Then ntfSystemInfo.Visible = False
        ElseIf WindowsShuttingDown Then
            '** Windows or user initiated shutodwn.
            WindowsShuttingDown = False
            e.Cancel = False
        Else
            ' DefaultButton2 makes No, minimize to tray, the default.
            Select Case MsgBox(MSG_EXIT, MsgBoxStyle.YesNoCancel Or _
                                MsgBoxStyle.DefaultButton2)
                Case MsgBoxResult.Yes
                    ' Cnacel the close form.
                    e.Cancel = CancelCloseForm()
                    If Not e.Cancel Then ntfSystemInfo.Visible = False
                Case MsgBoxResult.No
                    e.Cancel = True
                    ' Sends btnMinToTray as the sender so that btnHandler_Click matches its Name
                    ' and runs the minimize branch, including its own save prompt.
                    btnHandler_Click(btnMinToTray, e)

                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub

    Private Sub DirtyTrue()
        Dirty = True
    End Sub

    ''' <summary>
    ''' Returns True only when SaveOnDirty returns Cancel. That happens when the user picks Cancel,
    ''' or picks Yes and the save fails. When nothing is dirty, SaveOnDirty returns Yes, so the
    ''' close goes ahead.
    ''' </summary>
    Private Function CancelCloseForm() As Boolean
        Dim bCancel As Boolean
        '** Do NOT cancel unless the user specifically says Cancel here.
        bCancel = (MsgBoxResult.Cancel = SaveOnDirty(MSG_SETTINGS_SAVE_EXIT, MsgBoxStyle.Question Or _
                         MsgBoxStyle.YesNoCancel))
        Return bCancel
    End Function

    Private Sub mnuExitApp_Click(sender As Object, e As System.EventArgs) Handles mnuExitApp.Click, mnuExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Entries of type "FILE" are opened as files; any other type, such as the "EXEC" default set
    ''' by the Add dialog, is passed with bIsFile False.
    ''' </summary>
    Private Sub LaunchApp(sType As String, sFilename As String, sParams As String)
        Dim bIsFile As Boolean = (sType = "FILE")
        OpenLocFile(sFilename, "open", ProcessWindowStyle.Normal, bIsFile, sParams, True, True, False)
    End Sub

    Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Hiding in Shown rather than Load is what keeps the window from appearing at start; only
        ' the tray icon stays visible.
        If Not InDebugMode Then
            ' Start minimized
            'Keeps the form from showing on first launch
            Me.Hide()
            ntfSystemInfo.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' A MenuItem whose text is "-" is drawn as a separator by Windows Forms. A Nothing handler
    ''' leaves the item with no Click action.
    ''' </summary>
    Private Sub AddContextMenuItem(sText As String, ByRef evHandler As EventHandler)
        Dim ctxMenuItem As New MenuItem()

        ctxMenuItem.Text = sText
        ctxMenuItem.Enabled = True

        mnuCtx.MenuItems.Add(ctxMenuItem)

        If Not evHandler Is Nothing Then AddHandler ctxMenuItem.Click, evHandler

        ctxMenuItem = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds the tray menu from scratch: four fixed items (Configure, About, Exit, separator),
    ''' then one item per list row in list order. The row order is what mnuRunApp relies on to map a
    ''' click back to its row.
    ''' </summary>
    Private Sub LoadContextMenu()
        Dim lvitem As ListViewItem
        Dim i As Int32 = 0
        Try
            iBaseMenuCnt = 0
            mnuCtx.MenuItems.Clear()

            AddContextMenuItem("Configure...", AddressOf ntfSystemInfo_DoubleClick)
            ' Marks Configure as the default item, so it is shown in bold.
            mnuCtx.MenuItems(0).DefaultItem = True

            ' Passing btnHandler_Click works because that handler dispatches on sender.Name; for
            ' this menu item the Name has to match mnuAbout.Name to reach the About branch.
            AddContextMenuItem("About...", AddressOf btnHandler_Click)
            AddContextMenuItem("Exit...", AddressOf mnuExitApp_Click)
            AddContextMenuItem("-", Nothing)

            ' Taken after the fixed items are added, so it is 4 here.
            iBaseMenuCnt = mnuCtx.MenuItems.Count

            For Each lvitem In lvApp.Items
                AddContextMenuItem(lvitem.SubItems(1).Text, AddressOf mnuRunApp)
            Next
        Catch ex As Exception
            ShowErrorEx(ex, "Error in LoadContextMenu()", True, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a tray-menu click to its list row. With iBaseMenuCnt = 4, the item at menu index 6
    ''' launches row 2. sender.Index is resolved at run time (late binding).
    ''' </summary>
    Private Sub mnuRunApp(sender As Object, e As EventArgs)
        LaunchItem(CInt(sender.Index) - iBaseMenuCnt)
    End Sub

    Private Sub LaunchItem(nIdx As Int32)
        Dim rast_type, rast_fname, rast_params As String

        ' Sub-item indexes 0 to 3 follow the column order set in ClearAppList and the fill order
        ' in IniSettingsLoad: type, description, file name, parameters.
        rast_type = lvApp.Items.Item(nIdx).SubItems(0).Text
        rast_fname = lvApp.Items(nIdx).SubItems(2).Text
        rast_params = lvApp.Items(nIdx).SubItems(3).Text

        LaunchApp(rast_type, rast_fname, rast_params)
    End Sub

    ''' <summary>
    ''' Finds the INI file from an "ini" command-line pair, as written by the startup shortcut
    ''' (/ini="name"), and falls back to RAST_INI when there is no such pair. Path.GetFileName
    ''' removes any folder, so /ini="C:\x\Work.ini" resolves to Work.ini in the application folder.
    ''' If that file does not exist, the user is told and RAST_INI is used instead.
    ''' </summary>
    Private Function GetIniFilenameFromCL() As String
        Dim clp As SSUtilsCLP
        Dim sIniInCL As String = ""

        clp = New SSUtilsCLP(enumParseCommandLine.pclNone)

        If Not clp.ParseCommandLinePairs() Then
            sIniInCL = RAST_INI
        ElseIf Not clp.GetValue(RAST_KEY_INI, sIniInCL) Then
            sIniInCL = RAST_INI
        Else
            sIniInCL = Path.GetFileName(sIniInCL)
        End If

        If Not System.IO.File.Exists(GetAppDir() & System.IO.Path.DirectorySeparatorChar & sIniInCL) Then
            ShowError(ERR_FILE_NOT_FOUND_1 & "[" & sIniInCL & "]" & ERR_FILE_NOT_FOUND_2, True, False, True, MsgBoxStyle.Critical)
            sIniInCL = RAST_INI
        End If

        GetIniFilenameFromCL = GetAppDir() & System.IO.Path.DirectorySeparatorChar & sIniInCL
    End Function

    Private Sub frmRunAppSysTray_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' SystemEvents handlers are static events, so they keep firing for this form for as
            ' long as the process runs.
            AddHandler SystemEvents.PowerModeChanged, AddressOf PowerModeChanged
            AddHandler SystemEvents.SessionEnding, AddressOf SessionEnding
            InDebugMode = False
            Me.Text = GetAppNameAndVersion(False) & ", " & System.IO.Path.GetFileName(IniFilename)
            ntfSystemInfo.Text = GetAppNameAndVersion(False)

            ' IniFilename has to be set before IniSettingsLoad, which builds the RunAppSysTrayIni
            ' object and the window title from it.
            IniFilename = GetIniFilenameFromCL()
            IniSettingsLoad()

            ' Selects the first row, if any, and the direct call to lvApp_SelectedIndexChanged
            ' then sets the button states to match.
            ListViewItemSetFocus()
            lvApp_SelectedIndexChanged(sender, e)

        Catch ex As Exception
            ShowErrorEx(ex, "Error in frmRunAppSysTray_Load()]", True, True, False)
        End Try
    End Sub

    Private Sub ntfSystemInfo_DoubleClick(sender As Object, e As System.EventArgs) Handles ntfSystemInfo.DoubleClick
        Me.Show()
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Writes each list row, in list order and with its index, through clsAppListItems to
    ''' IniFilename. If no file name is set yet, the OpenFile dialog is shown first, and Cancel ends
    ''' the save with a False result. Dirty is cleared only when the write completes without an
    ''' exception.
    ''' </summary>
    Private Function IniSettingsSave() As Boolean
        Dim bRC As Boolean = False
        Dim aIni As clsAppListItems = New clsAppListItems
        Dim INI As RunAppSysTrayIni
        Dim lvitem As ListViewItem
        Try
            'Permanent user changes are saved in the INI file.
            If IniFilename = "" Then If DialogResult.Cancel = OpenFile(ofdSource, GetAppDir(), IniFilename, "*.ini", "INI Settings Files (*.ini)|*.ini", "Error in IniSettingsSave()", "", True) Then Exit Try
            For Each lvitem In lvApp.Items
                aIni.Add(lvitem.SubItems(0).Text, _
                        lvitem.SubItems(1).Text, _
                        lvitem.SubItems(2).Text, _
                        lvitem.SubItems(3).Text, _
                        lvitem.Index)
            Next
            INI = New RunAppSysTrayIni(IniFilename)
            INI.IniWrite(aIni)
            bRC = True

            Dirty = False
        Catch ex As Exception
            ShowErrorEx(ex, "Error in IniSettingsSave()", True, True, False)
        Finally
            INI = Nothing
            aIni = Nothing
        End Try
        IniSettingsSave = bRC
    End Function

    ''' <summary>
    ''' Passing True also forgets the file name, so the next save has to ask for one.
    ''' </summary>
    Private Sub IniSettingsClear(Optional bResetIniFilename As Boolean = False)
        If bResetIniFilename Then IniFilename = ""
        ClearAppList()
        Dirty = False
    End Sub

    ''' <summary>
    ''' Replaces the list with the INI file's entries, then rebuilds the tray menu to match. If
    ''' anything throws, the list is emptied and the file name is reset. Dirty ends up False either
    ''' way, because the shown state then matches the file or is empty.
    ''' </summary>
    Private Sub IniSettingsLoad()
        Dim INI As RunAppSysTrayIni = New RunAppSysTrayIni(IniFilename)
        Dim aIni As clsAppListItems = New clsAppListItems
        Try
            Me.Text = GetAppNameAndVersion(False) & ", " & Path.GetFileName(IniFilename)
            LogFileWrite("Using INI file: [" & Path.GetFileName(IniFilename) & "]", True, True, True, True, "", True)
            IniSettingsClear()

            INI.IniRead(aIni)
            ' ClearAppList here also rebuilds the column headers. Rows added below rely on exactly
            ' four columns existing.
            ClearAppList()
            For Each clsApp As clsAppListItem In aIni.ListItems
                Dim lvitem As New ListViewItem
                lvitem.Text = clsApp.Type
                lvitem.SubItems.Add(clsApp.Description)
                lvitem.SubItems.Add(clsApp.Filename)
                lvitem.SubItems.Add(clsApp.CLP)
                lvApp.Items.Add(lvitem)
            Next
            LoadContextMenu()
        Catch ex As Exception
            ShowErrorEx(ex, "Error in IniSettingsLoad()", True, True, False)
            IniSettingsClear(True)
        Finally
            INI = Nothing
            aIni = Nothing
            Dirty = False
        End Try
    End Sub

    ''' <summary>
    ''' ListView.Clear removes the columns as well as the items, so the four headers are added
    ''' again. Their order defines the sub-item indexes used everywhere else, and the move logic
    ''' copies Columns.Count - 1 = 3 as its last sub-item index.
    ''' </summary>
    Private Sub ClearAppList()
        Dim ch As ColumnHeader

        lvApp.Clear()

        ch = New ColumnHeader()
        ch.Text = "Type" : ch.Width = 40
        lvApp.Columns.Add(ch)
        ch = Nothing

        ch = New ColumnHeader()
        ch.Text = "Description" : ch.Width = 160
        lvApp.Columns.Add(ch)
        ch = Nothing

        ch = New ColumnHeader()
        ch.Text = "File Name" : ch.Width = 250
        lvApp.Columns.Add(ch)
        ch = Nothing

        ch = New ColumnHeader()
        ch.Text = "Command Line Parameters" : ch.Width = 150
        lvApp.Columns.Add(ch)
        ch = Nothing
    End Sub

    ''' <summary>
    ''' One handler for all list buttons, the list double-click and the About menu, dispatched on
    ''' sender.Name (late bound). nIndex keeps the row to select afterwards, and the Finally block
    ''' passes it to ListViewItemSetFocus; -1 there means the last row.
    ''' </summary>
    Private Sub btnHandler_Click(sender As Object, e As EventArgs) Handles btnAdd.Click _
        , btnEdit.Click _
        , btnDelete.Click _
        , lvApp.DoubleClick _
        , btnMoveUp.Click _
        , btnMoveDown.Click _
        , btnTest.Click _
        , btnMinToTray.Click _
        , mnuAbout.Click
        Dim addEdit As ListViewItemAddEdit
        Dim nIndex As Int32 = -1

        Dim lvitem As ListViewItem
        Try
            addEdit = New ListViewItemAddEdit()

            Select Case sender.name
                Case btnTest.Name
                    ' SelectedIndices(0) throws when nothing is selected. The outer Catch reports
                    ' that, and lvApp_SelectedIndexChanged disables Test when no row is selected.
                    nIndex = lvApp.SelectedIndices(0)
                    LaunchItem(nIndex)

                Case btnAdd.Name
                    ' With a row selected, the new entry is inserted above it; otherwise it is
                    ' appended, and nIndex stays -1 so the last row is selected.
                    If lvApp.SelectedItems.Count > 0 Then nIndex = lvApp.SelectedItems(0).Index
                    addEdit.Type = "EXEC"
                    If DialogResult.OK = addEdit.ShowDialog Then
                        lvitem = New ListViewItem()

                        lvitem.Text = addEdit.Type
                        lvitem.SubItems.Add(addEdit.Description)
                        lvitem.SubItems.Add(addEdit.Filename)
                        lvitem.SubItems.Add(addEdit.CLP)

                        If nIndex = -1 Then
                            lvApp.Items.Add(lvitem)
                        Else
                            lvApp.Items.Insert(nIndex, lvitem)
                        End If
                        DirtyTrue()
                    End If
                ' Double-clicking the list goes through the same path as Edit. The edited row is
                ' replaced by removing it and inserting the new item at the same index, which
                ' keeps its position.
                Case btnEdit.Name, lvApp.Name
                    nIndex = lvApp.SelectedIndices(0)
                    With lvApp.SelectedItems(0)
                        addEdit.Type = .SubItems(0).Text
                        addEdit.Description = .SubItems(1).Text
                        addEdit.Filename = .SubItems(2).Text
                        addEdit.CLP = .SubItems(3).Text
                    End With

                    If DialogResult.OK = addEdit.ShowDialog Then
                        lvitem = New ListViewItem()

                        lvitem.Text = addEdit.Type
                        lvitem.SubItems.Add(addEdit.Description)
                        lvitem.SubItems.Add(addEdit.Filename)
                        lvitem.SubItems.Add(addEdit.CLP)

                        lvApp.Items.RemoveAt(nIndex)
                        lvApp.Items.Insert(nIndex, lvitem)

                        DirtyTrue()
                    End If

                Case btnDelete.Name
                    With lvApp.SelectedItems(0)
                        If MsgBoxResult.Yes = MsgBox("Are you sure you want to delete this entry?" & vbCrLf & vbCrLf & _
                                                    "Type:" & vbTab & vbTab & vbTab & .SubItems(0).Text & vbCrLf & _
                                                    "Description:" & vbTab & vbTab & .SubItems(1).Text & vbCrLf & _
                                                    "File Name:" & vbTab & vbTab & .SubItems(2).Text & vbCrLf & _
                                                    "Command Line Parameters:" & vbTab & .SubItems(3).Text, _
                                                    MsgBoxStyle.YesNo Or MsgBoxStyle.Question) Then
                            ' The row is removed and nIndex keeps its old position, so the row
                            ' that moved up into it gets selected; past the end,
                            ' ListViewItemSetFocus falls back to the last row.
                            nIndex = lvApp.SelectedItems(0).Index
                            lvApp.Items.RemoveAt(nIndex)
                            DirtyTrue()
                        End If
                    End With

                ' Moves a row by swapping the text of every sub-item with its neighbor instead of
                ' moving ListViewItem objects. Example: rows A,B,C with B selected and Move Down
                ' gives nIdx 1 and nIdxMove 2, so the texts swap to A,C,B and nIndex 2 reselects
                ' B. The buttons are enabled only when a neighbor exists on that side.
                Case btnMoveUp.Name, btnMoveDown.Name
                    Try
                        Dim nIdx As Int32 = lvApp.SelectedIndices(0)
                        Dim nIdxMove As Int32 = 0
                        Dim idx As Int32, nCols As Int32
                        Dim a(0) As String

                        idx = 0
                        nCols = lvApp.Columns.Count - 1
                        ReDim a(nCols)
                        Select Case sender.name
                            Case btnMoveDown.Name
                                nIdxMove = nIdx + 1
                            Case btnMoveUp.Name
                                nIdxMove = nIdx - 1
                        End Select

                        For idx = 0 To nCols
                            a(idx) = lvApp.SelectedItems(0).SubItems(idx).Text
                        Next
                        For idx = 0 To nCols
                            lvApp.Items(nIdx).SubItems(idx).Text = lvApp.Items(nIdxMove).SubItems(idx).Text
                        Next
                        For idx = 0 To nCols
                            lvApp.Items(nIdxMove).SubItems(idx).Text = a(idx)
                        Next
                        nIndex = nIdxMove
                    Catch ex As Exception
                        ShowErrorEx(ex, "Error in btnMoveUpDown_Click():", True, True, False)
                    Finally
                        ' Dirty is set even if the swap threw, so a partly swapped list is still
                        ' offered for saving.
                        DirtyTrue()
                        lvApp.Focus()
                        lvApp.Refresh()
                    End Try
                ' Cancel in the save prompt keeps the window open. After hiding, the list is
                ' written only when Dirty is False. That covers a clean list and a Yes answer that
                ' saved; a No answer leaves Dirty True, so the unsaved edits are not written.
                Case btnMinToTray.Name
                    ' Cancel the hide if the user selects Cancel on a Save DiaLog.
                    If MsgBoxResult.Cancel = SaveOnDirty(MSG_SETTINGS_SAVE_MIN_TO_TRAY, MsgBoxStyle.Question Or _
                                MsgBoxStyle.YesNoCancel) Then Exit Try

                    ' Minimize to System Tray
                    Me.Hide()
                    ntfSystemInfo.Visible = True
                    '** It is Ok to save at this point, unless the user answered No above.
                    If Not Dirty Then IniSettingsSave()

                Case mnuAbout.Name
                    AboutBox.StartPosition = FormStartPosition.CenterScreen
                    AboutBox.ShowDialog()
            End Select

        Catch ex As Exception
            ShowErrorEx(ex, "Error in btnAddEdit_Click():", True, True, False)
        Finally
            ListViewItemSetFocus(nIndex)
            addEdit = Nothing
            lvitem = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Selects and focuses one row. Example: with 3 rows, an index of 5 or -1 becomes 2. With no
    ''' rows, both move buttons are disabled instead.
    ''' </summary>
    Private Sub ListViewItemSetFocus(Optional iIdx As Int32 = 0)
        If lvApp.Items.Count > 0 Then
            ' HideSelection False keeps the selected row highlighted while the list does not have
            ' focus, for example while the window sits behind a dialog.
            lvApp.HideSelection = False
            If iIdx = -1 Or iIdx >= lvApp.Items.Count Then iIdx = lvApp.Items.Count - 1
            lvApp.Items(iIdx).Selected = True
            lvApp.Items(iIdx).Focused = True
        Else
            btnMoveDown.Enabled = False
            btnMoveUp.Enabled = False
        End If
        lvApp.Focus()
    End Sub

    Private Sub lvApp_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvApp.ColumnClick
        ' Sorting reorders the rows, and IniSettingsSave writes rows in list order, so the list is
        ' marked as changed.
        lvApp.ListViewItemSorter = New SSUtilsListViewItemsSorter(e.Column)
        DirtyTrue()
    End Sub

    ''' <summary>
    ''' Enables Edit, Delete and Test only while a row is selected. Move Up is enabled only when the
    ''' selected row is not first, and Move Down only when it is not last. Example: 3 rows with row
    ''' 0 selected gives Up off and Down on. Any exception disables the three row buttons.
    ''' </summary>
    Private Sub lvApp_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lvApp.SelectedIndexChanged
        '** Added error handling for SelectedIndexChanged (due to lvItm being deleted from the list). Strange occurance.
        Try
            If lvApp.SelectedItems.Count = 0 Then
                btnDelete.Enabled = False
                btnEdit.Enabled = False
                btnTest.Enabled = False
            ElseIf lvApp.SelectedItems(0).Index < 0 Then
                btnDelete.Enabled = False
                btnEdit.Enabled = False
                btnTest.Enabled = False
            Else
                btnDelete.Enabled = True
                btnEdit.Enabled = True
                btnTest.Enabled = True
            End If


            If lvApp.Items.Count <= 1 Then
                'Disable MoveUp and MoveDown options
                btnMoveUp.Enabled = False
                btnMoveDown.Enabled = False
            Else
                ' Reached only when there are two or more rows; SelectedIndices(0) throws if none
                ' is selected, and the Catch then handles that case.
                If lvApp.SelectedIndices(0) = 0 Then
                    btnMoveUp.Enabled = False
                Else
                    btnMoveUp.Enabled = True
                End If

                If lvApp.SelectedIndices(0) < lvApp.Items.Count - 1 Then
                    btnMoveDown.Enabled = True
                Else
                    btnMoveDown.Enabled = False
                End If
            End If
        Catch ex As Exception
            btnDelete.Enabled = False
            btnEdit.Enabled = False
            btnTest.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Asks whether to save only when Dirty is set; otherwise it returns Yes so the caller goes
    ''' ahead. No is returned as is and leaves Dirty True. Yes whose save fails becomes Cancel, so
    ''' every caller stops whatever it was about to do.
    ''' </summary>
    Private Function SaveOnDirty(sMsg As String, _
                                 Optional nStyle As MsgBoxStyle = MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question) As MsgBoxResult
        Dim nRC As MsgBoxResult = MsgBoxResult.Yes

        If Dirty Then
            nRC = MsgBox(sMsg, nStyle)
            Select Case nRC
                Case MsgBoxResult.Cancel
                Case MsgBoxResult.No
                Case MsgBoxResult.Yes
                    If Not IniSettingsSave() Then
                        '** There was an error (file not chosen) save the INI file. Abort what ever we were doing
                        nRC = MsgBoxResult.Cancel
                    Else
                        IniSettingsSave()
                        ' Rebuilds the tray menu so it matches the list as saved.
                        LoadContextMenu()
                    End If
                Case Else
            End Select
        End If
        '** The changes have been handled, either by the user choosing Cancel (return) or to saving the changes.
        Return nRC
    End Function

    Private Sub mnuSettingsClearAll_Click(sender As System.Object, e As System.EventArgs) Handles mnuSettingsClearAll.Click
        '** Handle unsaved changes
        If MsgBoxResult.Cancel = SaveOnDirty(MSG_SETTINGS_SAVE_CLEAR) Then Exit Sub
        ' Passing True forgets the file name, so the cleared list will not overwrite the previous
        ' INI on the next save.
        IniSettingsClear(True)
    End Sub

    Private Sub mnuSettingsOpen_Click(sender As System.Object, e As System.EventArgs) Handles mnuSettingsOpen.Click
        '** Handle unsaved changes
        If MsgBoxResult.Cancel = SaveOnDirty(MSG_SETTINGS_SAVE_OPEN) Then Exit Sub
        ' IniSettingsLoad runs only on OK, and it reads whatever IniFilename holds once OpenFile
        ' returns.
        If DialogResult.OK = OpenFile(ofdSource, GetAppDir(), IniFilename, "*.ini", "INI Settings Files (*.ini)|*.ini", "Error in btnSettingsOpen_Click()", "", True) Then IniSettingsLoad()
    End Sub

    Private Sub mnuSettingsSave_Click(sender As System.Object, e As System.EventArgs) Handles mnuSettingsSave.Click
        If IniSettingsSave() Then
            ' Reloading after the save rebuilds the list, the tray menu and the title from the
            ' file just written.
            IniSettingsLoad()
        End If
    End Sub

    ''' <summary>
    ''' IniSettingsSave always writes to IniFilename, so the new name is put in place first and the
    ''' old one is restored if the save fails. This keeps the form pointing at a file it actually
    ''' has.
    ''' </summary>
    Private Sub mnuSettingsSaveAs_Click(sender As System.Object, e As System.EventArgs) Handles mnuSettingsSaveAs.Click
        Dim sOrgIniFilename As String = IniFilename
        Dim sNewIniFilename As String = IniFilename

        ' sNewIniFilename starts as the current name, which is passed to SaveFile alongside the
        ' folder and filter.
        If DialogResult.OK = SaveFile(sfdINI, GetAppDir(), sNewIniFilename, "*.ini", "INI Settings Files (*.ini)|*.ini", False, "Error in btnSettingsSaveAs_Click()", "", True) Then
            IniFilename = sNewIniFilename
            If Not IniSettingsSave() Then
                IniFilename = sOrgIniFilename
            Else
                IniFilename = sNewIniFilename
                IniSettingsLoad()
            End If
        End If
    End Sub

    Private Sub mnuLogsApplication_Click(sender As System.Object, e As System.EventArgs) Handles mnuLogsApplication.Click
        Dim sLogFilename As String = GetAppLogFilename(False)
        If IO.File.Exists(sLogFilename) Then
            OpenLocFile(sLogFilename)
        Else
            ShowError("Unable to locate the Application log file:" & vbCrLf & vbCrLf & _
                      "Filename:" & vbCrLf & _
                      "[" & sLogFilename & "]", True, False, False, MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Creates a Startup shortcut that runs this executable with the current INI file. The INI file
    ''' must already have a name, because the shortcut passes it as an argument.
    ''' </summary>
    Private Sub mnuSettingsStartupShortcut_Click(sender As System.Object, e As System.EventArgs) Handles mnuSettingsStartupShortcut.Click
        If IniFilename = "" Then
            MsgBox(ERR_INI_FILENAME_EMPTY, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim sMsg As String = ""
        Try


            Dim sStartShortcutName As String = My.Application.Info.CompanyName & " " & My.Application.Info.ProductName
            Dim sComment As String = My.Application.Info.CompanyName & " " & My.Application.Info.Title & _
                                     " Using " & Path.GetFileName(IniFilename)
            Dim sFullPath As String = GetAppFullPath()
            Dim sWorkingDir As String = Path.GetDirectoryName(GetAppFullPath())
            ' The ", 0" suffix selects the first icon resource in the executable.
            Dim sIconLocation As String = sFullPath & ", 0"
            ' Only the file name is passed, because GetIniFilenameFromCL looks for the INI in the
            ' application folder.
            Dim sArgs As String = "/ini=""" & Path.GetFileName(IniFilename) & """"

            ' Set before the shortcut is created, so the failure message in the Catch can also
            ' name the shortcut.
            sMsg = vbCrLf & vbCrLf & "[" & sStartShortcutName & "]"

            CreateShortCutOnStartup(True, sStartShortcutName, sComment, sFullPath, sWorkingDir, sIconLocation, "", 1, sArgs)

            sMsg = vbCrLf & vbCrLf & "[" & sStartShortcutName & "]"
            MsgBox(MSG_STARTUP_SHORCUTS_SUCCESS & sMsg, MsgBoxStyle.Information)
        Catch ex As Exception
            ShowErrorEx(ex, MSG_STARTUP_SHORCUTS_FAIL & sMsg, True, False, False)
        End Try
    End Sub
End Class
