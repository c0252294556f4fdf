' Tests the program's jobs end to end: each test writes an INI file with RunAppSysTrayIni, creates
' RunAppSysTray so it reads that file, and drives it through menu clicks or through private
' handlers reached by reflection. Modal dialogs block the call that opens them, so OnDialogs must
' be set up first; a UI timer then answers each dialog in turn from the shared Answers queue. All
' tests share AppDir and files in it, such as RAST_INI and the log, so each test rewrites or
' deletes what it checks before acting.
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The jobs, through the program's own classes as the program joins them. Runs under Xvfb.
''' </summary>
Public Class JobTests

    ''' <summary>
    ''' Every file the tests write or read lives here, including RAST_INI, which the form loads when
    ''' created.
    ''' </summary>
    Private Shared ReadOnly AppDir As String = SSUtils.GetAppDir()

    ''' <summary>
    ''' Looks up a non-public instance method by name and calls it, so a test can fire a handler
    ''' such as btnHandler_Click as its event would.
    ''' </summary>
    Private Shared Function Invoke(ByVal frm As Object, ByVal sName As String, ByVal ParamArray args() As Object) As Object
        Return frm.GetType().GetMethod(sName, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, args)
    End Function

    ''' <summary>
    ''' Reads a private field such as Dirty or IniFilename; the result comes back as Object and is
    ''' cast by the caller.
    ''' </summary>
    Private Shared Function Field(ByVal frm As Object, ByVal sName As String) As Object
        Return frm.GetType().GetField(sName, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm)
    End Function

    ''' <summary>Writes the INI file read at start, one EXEC entry per description, and shows the form.</summary>
    Private Shared Function NewForm(ByVal ParamArray sDesc() As String) As RunAppSysTray
        Dim AppList As New clsAppListItems
        For ii As Integer = 0 To sDesc.Length - 1
            ' The index becomes the entry's key, and the filename is built from the description,
            ' so "b" gives "/bin/b".
            AppList.Add("EXEC", sDesc(ii), "/bin/" & sDesc(ii), "", ii)
        Next
        ' This must happen before the form is created, because the form reads the INI file at
        ' start.
        Call New RunAppSysTrayIni(Path.Combine(AppDir, RAST_INI)).IniWrite(AppList)
        Dim frm As New RunAppSysTray
        frm.Show()
        ' Lets queued window messages run so the form has settled before the test inspects it.
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>The descriptions in list order.</summary>
    Private Shared Function Rows(ByVal frm As RunAppSysTray) As String
        Dim s As String = ""
        For Each lvitem As ListViewItem In frm.lvApp.Items
            ' Column 1 holds the description; the tests show column 0 is the type, 2 the filename
            ' and 3 the command-line parameters.
            s &= lvitem.SubItems(1).Text & " "
        Next
        Return s.Trim()
    End Function

    ''' <summary>The descriptions in the INI file's order.</summary>
    Private Shared Function IniRows(ByVal sIni As String) As String
        Dim AppList As New clsAppListItems
        Call New RunAppSysTrayIni(sIni).IniRead(AppList)
        Dim s As String = ""
        For Each item As clsAppListItem In AppList.ListItems
            s &= item.Description & " "
        Next
        Return s.Trim()
    End Function

    Private Shared Sub SelectRow(ByVal frm As RunAppSysTray, ByVal nIdx As Integer)
        For Each lvitem As ListViewItem In frm.lvApp.Items
            ' Only row nIdx ends up selected; -1 matches no row, so it clears the selection.
            lvitem.Selected = (lvitem.Index = nIdx)
        Next
    End Sub

    Private Shared Sub Click(ByVal frm As RunAppSysTray, ByVal btn As Control)
        ' All buttons share one handler, which tells them apart by the sender passed here.
        Invoke(frm, "btnHandler_Click", btn, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Queued answers, one per expected dialog, consumed in order; they are shared by all tests and
    ''' cleared at each OnDialogs call.
    ''' </summary>
    Private Shared ReadOnly Answers As New Queue(Of Action(Of Form))
    ''' <summary>
    ''' The dialog answered last, remembered so a dialog still open just after its answer runs is
    ''' not answered twice.
    ''' </summary>
    Private Shared LastDialog As Form

    ''' <summary>Answers the dialogs that open next, in turn, each by its action.</summary>
    Private Shared Sub OnDialogs(ByVal ParamArray answer() As Action(Of Form))
        Answers.Clear()
        For Each a As Action(Of Form) In answer
            Answers.Enqueue(a)
        Next
        ' A Forms timer ticks on the UI thread, also inside the modal loop of a shown dialog, so
        ' the answers run while the test's own call is blocked.
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 ' Once every answer has been used, the timer disposes itself and
                                 ' stops polling.
                                 If Answers.Count = 0 Then tmr.Dispose() : Return
                                 For Each dlg As Form In Application.OpenForms
                                     ' At most one dialog is answered per tick, so with
                                     ' Press("No") then Choose(file) the question box is answered
                                     ' first and the file dialog on a later tick.
                                     If dlg.Modal AndAlso dlg.Visible AndAlso dlg IsNot LastDialog Then
                                         LastDialog = dlg
                                         Answers.Dequeue()(dlg)
                                         Exit For
                                     End If
                                 Next
                             End Sub
        tmr.Start()
    End Sub

    Private Shared Function Press(ByVal sButton As String) As Action(Of Form)
        Return Sub(dlg) PressIn(dlg, sButton)
    End Function

    ''' <summary>
    ''' Searches the control tree depth first and clicks the first button whose caption matches
    ''' after removing "&amp;", so "&amp;OK" matches "OK".
    ''' </summary>
    Private Shared Function PressIn(ByVal ctl As Control, ByVal sButton As String) As Boolean
        For Each c As Control In ctl.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = sButton Then
                CType(c, Button).PerformClick()
                Return True
            End If
            If PressIn(c, sButton) Then Return True
        Next
        ' False means no such button was found, which ViewLogReportsAMissingLog uses as its sign
        ' that no message was shown.
        Return False
    End Function

    ''' <summary>Types sFile into a file dialog and confirms it.</summary>
    Private Shared Function Choose(ByVal sFile As String) As Action(Of Form)
        Return Sub(dlg)
                   For Each c As Control In dlg.Controls
                       ' The editable drop-down combo box is the file-name box, so the path is
                       ' typed there.
                       If TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then c.Text = sFile
                   Next
                   ' The same action serves both save and open dialogs by trying Save first, then
                   ' Open.
                   If Not PressIn(dlg, "Save") Then PressIn(dlg, "Open")
               End Sub
    End Function

    ''' <summary>Writes a script that records its arguments in sOut.</summary>
    Private Shared Function WriteScript(ByVal sOut As String) As String
        Dim sScript As String = Path.Combine(AppDir, "record.sh")
        ' The script writes all its arguments, space-separated, to sOut, so a launch with "one
        ' two" leaves "one two" there.
        File.WriteAllText(sScript, "#!/bin/sh" & vbLf & "echo ""$@"" > """ & sOut & """" & vbLf)
        ' WaitForExit makes sure the script is executable before any test launches it.
        Process.Start("chmod", "+x " & sScript).WaitForExit()
        Return sScript
    End Function

    Private Shared Function WaitForFile(ByVal sFile As String) As String
        ' Polls 100 times at 50 ms, about five seconds, and gives Nothing on timeout so the
        ' caller's assertion fails.
        For ii As Integer = 1 To 100
            ' An existing but empty file is not enough, since the script may not have written yet.
            If File.Exists(sFile) AndAlso File.ReadAllText(sFile) <> "" Then Return File.ReadAllText(sFile).Trim()
            Threading.Thread.Sleep(50)
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub IniRoundTripSelfTest()
        Dim sIni As String = Path.Combine(AppDir, "Test_RunAppSysTrayIni.ini")
        ' The old file is removed so that what IniRead finds comes only from this run.
        If File.Exists(sIni) Then File.Delete(sIni)
        Test_RunAppSysTrayIni.Test_RunAppSysTrayIni_Main()

        Dim AppList As New clsAppListItems
        Call New RunAppSysTrayIni(sIni).IniRead(AppList)
        Assert.Equal(13, AppList.Count)
        ' Entries are looked up by their key, here "12".
        Dim item As clsAppListItem = AppList.ListItems("12")
        Assert.Equal("I am a CLP.---12", item.CLP)
        Assert.Equal("I am a Filename ---12", item.Filename)
    End Sub

    <Fact>
    Public Sub StartReadsTheIniNamedOnTheCommandLine()
        File.WriteAllText(Path.Combine(AppDir, "Work.ini"), "[Application00]" & vbLf & "Key=00" & vbLf & "Type=EXEC" & vbLf & "Description=Work" & vbLf & "Filename=/bin/true" & vbLf)
        Dim sLog As String = SSUtils.GetAppLogFilename(False)
        ' Deleting the log first means WaitForFile can only see text written by this run.
        If File.Exists(sLog) Then File.Delete(sLog)

        ' The program runs as a separate process, given the INI name as a /key=value argument; the
        ' quotes around the value are removed when parsed.
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(AppDir, "RunAppSysTray.exe") & """ /ini=""Work.ini""")
        psi.UseShellExecute = False
        Using p As Process = Process.Start(psi)
            Try
                Assert.Contains("Using INI file: [Work.ini]", WaitForFile(sLog))
            Finally
                ' Killed in Finally because the tray program keeps running after it starts.
                If Not p.HasExited Then p.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TrayMenuShowsConfigureAndAbout()
        Using frm As RunAppSysTray = NewForm("a", "b")
            ' The form starts hidden, living only in the tray, even after Show.
            Assert.False(frm.Visible)
            Dim sItems As String = ""
            For Each mnu As MenuItem In frm.mnuCtx.MenuItems
                sItems &= mnu.Text & " "
            Next
            ' Three commands, a "-" separator, then one item per entry in list order, so
            ' MenuItems(4) is always the first entry.
            Assert.Equal("Configure... About... Exit... - a b", sItems.Trim())

            frm.mnuCtx.MenuItems(0).PerformClick()
            Assert.True(frm.Visible)

            Dim sCaption As String = ""
            ' Set up before the click, since the About box is shown modally and blocks until
            ' answered.
            OnDialogs(Sub(dlg)
                          sCaption = dlg.Text
                          PressIn(dlg, "OK")
                      End Sub)
            frm.mnuCtx.MenuItems(1).PerformClick()
            Assert.Equal("About", sCaption)
        End Using
    End Sub

    <Fact>
    Public Sub TestButtonAndTrayItemLaunchTheEntry()
        Dim sOut As String = Path.Combine(AppDir, "record.out")
        If File.Exists(sOut) Then File.Delete(sOut)
        Dim sScript As String = WriteScript(sOut)
        Dim AppList As New clsAppListItems
        AppList.Add("EXEC", "Record", sScript, "one two", 0)
        Call New RunAppSysTrayIni(Path.Combine(AppDir, RAST_INI)).IniWrite(AppList)

        Using frm As New RunAppSysTray
            frm.Show()
            Application.DoEvents()
            Assert.Equal(1, frm.lvApp.Items.Count)
            ' One entry gives five items: three commands, the separator and the entry.
            Assert.Equal(5, frm.mnuCtx.MenuItems.Count)

            frm.lvApp.Items(0).Selected = True
            Click(frm, frm.btnTest)
            Assert.Equal("one two", WaitForFile(sOut))

            ' Removing the output between the two launches makes the second wait see only the tray
            ' item's launch.
            File.Delete(sOut)
            frm.mnuCtx.MenuItems(4).PerformClick()
            Assert.Equal("one two", WaitForFile(sOut))
        End Using
    End Sub

    <Fact>
    Public Sub AddGoesAboveTheSelectedRowOrAtTheEnd()
        Using frm As RunAppSysTray = NewForm("a", "b")
            Dim fill As Action(Of Form) = Sub(dlg)
                                              Dim addEdit As ListViewItemAddEdit = CType(dlg, ListViewItemAddEdit)
                                              addEdit.Description = "new"
                                              addEdit.Filename = "/bin/new"
                                              addEdit.CLP = "-x"
                                              PressIn(dlg, "Save")
                                          End Sub
            ' With row 1 selected, the new entry is inserted at index 1, above "b", and becomes
            ' the selected row.
            SelectRow(frm, 1)
            OnDialogs(fill)
            Click(frm, frm.btnAdd)
            Assert.Equal("a new b", Rows(frm))
            Assert.Equal("EXEC", frm.lvApp.Items(1).Text)
            Assert.Equal("-x", frm.lvApp.Items(1).SubItems(3).Text)
            Assert.True(frm.lvApp.Items(1).Selected)

            ' With no selection, the new entry is appended at the end, and the list is marked
            ' dirty.
            SelectRow(frm, -1)
            OnDialogs(fill)
            Click(frm, frm.btnAdd)
            Assert.Equal("a new b new", Rows(frm))
            Assert.True(CBool(Field(frm, "Dirty")))
        End Using
    End Sub

    <Fact>
    Public Sub AddEditDialogBrowseAndAllowEditing()
        ' A 63-character name, longer than the 50 characters the description keeps, as asserted
        ' below.
        Dim sName As String = New String("x"c, 63)
        Dim sExe As String = Path.Combine(AppDir, sName & ".exe")
        File.WriteAllText(sExe, "")
        Using addEdit As New ListViewItemAddEdit
            addEdit.Type = "EXEC"
            Dim sTypeAfterAllow As String = "", bEnabled As Boolean
            ' Three dialogs in turn: the add/edit form, its file dialog, then the add/edit form
            ' again; LastDialog is the file dialog by then, so the form is answered a second time.
            OnDialogs(Sub(dlg)
                          addEdit.chkAllowEditFilename.Checked = True
                          sTypeAfterAllow = addEdit.Type
                          bEnabled = addEdit.txtFilename.Enabled
                          PressIn(dlg, "Browse...")
                      End Sub,
                      Choose(sExe),
                      Press("Save"))
            Assert.Equal(DialogResult.OK, addEdit.ShowDialog())
            ' Allowing filename editing switches the type to FILE and enables the filename box;
            ' choosing the .exe afterwards leaves the type EXEC.
            Assert.Equal("FILE", sTypeAfterAllow)
            Assert.True(bEnabled)
            Assert.Equal(sExe, addEdit.Filename)
            Assert.Equal("EXEC", addEdit.Type)
            Assert.Equal(New String("x"c, 50), addEdit.Description)
        End Using
    End Sub

    <Fact>
    Public Sub EditReplacesTheEntryInPlace()
        Using frm As RunAppSysTray = NewForm("a", "b", "c")
            SelectRow(frm, 1)
            Dim sShown As String = ""
            OnDialogs(Sub(dlg)
                          Dim addEdit As ListViewItemAddEdit = CType(dlg, ListViewItemAddEdit)
                          sShown = addEdit.Type & " " & addEdit.Description & " " & addEdit.Filename
                          addEdit.Description = "B"
                          PressIn(dlg, "Save")
                      End Sub)
            Click(frm, frm.btnEdit)
            ' The dialog opens filled from the selected row; only the description is changed, so
            ' the filename stays "/bin/b".
            Assert.Equal("EXEC b /bin/b", sShown)
            Assert.Equal("a B c", Rows(frm))
            Assert.Equal("/bin/b", frm.lvApp.Items(1).SubItems(2).Text)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteAsksFirst()
        Using frm As RunAppSysTray = NewForm("a", "b", "c")
            SelectRow(frm, 1)
            ' Answering No leaves the list and the dirty flag unchanged.
            OnDialogs(Press("No"))
            Click(frm, frm.btnDelete)
            Assert.Equal("a b c", Rows(frm))
            Assert.False(CBool(Field(frm, "Dirty")))

            SelectRow(frm, 1)
            OnDialogs(Press("Yes"))
            Click(frm, frm.btnDelete)
            Assert.Equal("a c", Rows(frm))
            ' After "b" is removed, the selection moves to the row that took its place, "c".
            Assert.True(frm.lvApp.Items(1).Selected)
        End Using
    End Sub

    <Fact>
    Public Sub MoveSwapsWithTheNeighbourAndStopsAtTheEnds()
        Using frm As RunAppSysTray = NewForm("a", "b", "c")
            SelectRow(frm, 0)
            ' The top row cannot move up, and the bottom row cannot move down.
            Assert.False(frm.btnMoveUp.Enabled)
            Assert.True(frm.btnMoveDown.Enabled)

            Click(frm, frm.btnMoveDown)
            ' Moving swaps "a" with its neighbour and keeps it selected at its new index.
            Assert.Equal("b a c", Rows(frm))
            Assert.True(frm.lvApp.Items(1).Selected)
            Assert.True(frm.btnMoveUp.Enabled)

            SelectRow(frm, 2)
            Assert.False(frm.btnMoveDown.Enabled)
            Click(frm, frm.btnMoveUp)
            Assert.Equal("b c a", Rows(frm))
        End Using
    End Sub

    <Fact>
    Public Sub ColumnClickSortsTheList()
        Using frm As RunAppSysTray = NewForm("b", "c", "a")
            ' Clicking column 1 sorts by description, and the new order counts as a change.
            Invoke(frm, "lvApp_ColumnClick", frm.lvApp, New ColumnClickEventArgs(1))
            Assert.Equal("a b c", Rows(frm))
            Assert.True(CBool(Field(frm, "Dirty")))
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesTheListAndAsksForAFileWhenThereIsNone()
        Dim sIni As String = Path.Combine(AppDir, RAST_INI)
        Using frm As RunAppSysTray = NewForm("a", "b")
            SelectRow(frm, 0)
            Click(frm, frm.btnMoveDown)
            ' Saving writes the list order, refreshes the tray entries and clears the dirty flag.
            frm.mnuSettingsSave.PerformClick()
            Assert.Equal("b a", IniRows(sIni))
            Assert.Equal("b", frm.mnuCtx.MenuItems(4).Text)
            Assert.False(CBool(Field(frm, "Dirty")))

            Dim sNew As String = Path.Combine(AppDir, "Chosen.ini")
            If File.Exists(sNew) Then File.Delete(sNew)
            ' The list was just saved, so Clear All asks nothing; the file name is forgotten, and
            ' the next Save must ask for a file.
            frm.mnuSettingsClearAll.PerformClick()
            OnDialogs(Choose(sNew))
            frm.mnuSettingsSave.PerformClick()
            ' The chosen file becomes the current INI file and its name appears in the window
            ' caption.
            Assert.Equal(sNew, Field(frm, "IniFilename"))
            Assert.EndsWith("Chosen.ini", frm.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SaveAsWritesToTheChosenFileAndSwitchesToIt()
        Dim sNew As String = Path.Combine(AppDir, "SavedAs.ini")
        If File.Exists(sNew) Then File.Delete(sNew)
        Using frm As RunAppSysTray = NewForm("a", "b")
            OnDialogs(Choose(sNew))
            frm.mnuSettingsSaveAs.PerformClick()
            Assert.Equal("a b", IniRows(sNew))
            Assert.Equal(sNew, Field(frm, "IniFilename"))
            Assert.EndsWith("SavedAs.ini", frm.Text)
        End Using
    End Sub

    <Fact>
    Public Sub OpenAsksToSaveChangesThenLoadsTheChosenFile()
        Dim sOther As String = Path.Combine(AppDir, "Other.ini")
        Dim AppList As New clsAppListItems
        AppList.Add("FILE", "other", "/tmp/other", "", 0)
        Call New RunAppSysTrayIni(sOther).IniWrite(AppList)
        Using frm As RunAppSysTray = NewForm("a", "b")
            ' Marks the list as changed so the next command asks whether to save.
            Invoke(frm, "DirtyTrue")
            OnDialogs(Press("Cancel"))
            ' Cancel stops the whole command, so the list stays as it was.
            frm.mnuSettingsOpen.PerformClick()
            Assert.Equal("a b", Rows(frm))

            ' No skips saving, and the file dialog follows; RAST_INI still reads "a b", proving
            ' nothing was saved.
            OnDialogs(Press("No"), Choose(sOther))
            frm.mnuSettingsOpen.PerformClick()
            Assert.Equal("other", Rows(frm))
            Assert.Equal(sOther, Field(frm, "IniFilename"))
            Assert.Equal("other", frm.mnuCtx.MenuItems(4).Text)
            Assert.Equal("a b", IniRows(Path.Combine(AppDir, RAST_INI)))
        End Using
    End Sub

    <Fact>
    Public Sub ClearAllEmptiesTheListAndForgetsTheFile()
        Using frm As RunAppSysTray = NewForm("a", "b")
            Invoke(frm, "DirtyTrue")
            OnDialogs(Press("Cancel"))
            frm.mnuSettingsClearAll.PerformClick()
            Assert.Equal("a b", Rows(frm))

            OnDialogs(Press("No"))
            frm.mnuSettingsClearAll.PerformClick()
            Assert.Equal(0, frm.lvApp.Items.Count)
            ' Clearing also forgets the file name, leaving it empty.
            Assert.Equal("", Field(frm, "IniFilename"))
        End Using
    End Sub

    <Fact>
    Public Sub StartupShortcutRunsTheProgramWithTheIniAndNeedsAFile()
        Dim sStartup As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Startup")
        Directory.CreateDirectory(sStartup)
        ' Old shortcuts are removed so the count below sees only the one made now.
        For Each sLnk As String In Directory.GetFiles(sStartup, "*RunAppSysTray.lnk")
            File.Delete(sLnk)
        Next
        Using frm As RunAppSysTray = NewForm("a")
            OnDialogs(Press("OK"))
            frm.mnuSettingsStartupShortcut.PerformClick()
            Dim sFound() As String = Directory.GetFiles(sStartup, "*RunAppSysTray.lnk")
            Assert.Single(sFound)
            Dim sText As String = File.ReadAllText(sFound(0))
            Assert.Contains("TargetPath=" & Path.Combine(AppDir, "RunAppSysTray.exe"), sText)
            ' The shortcut passes the INI name as a quoted /ini= argument, the form read at start.
            Assert.Contains("Arguments=/ini=""RunAppSysTray.INI""", sText)

            File.Delete(sFound(0))
            ' With no INI file, the command only shows a message, answered with OK, and makes no
            ' shortcut.
            frm.mnuSettingsClearAll.PerformClick()
            OnDialogs(Press("OK"))
            frm.mnuSettingsStartupShortcut.PerformClick()
            Assert.Empty(Directory.GetFiles(sStartup, "*RunAppSysTray.lnk"))
        End Using
    End Sub

    <Fact>
    Public Sub ViewLogReportsAMissingLog()
        Using frm As RunAppSysTray = NewForm("a")
            Dim sLog As String = SSUtils.GetAppLogFilename(False)
            File.Delete(sLog)
            Dim bReported As Boolean = False
            ' PressIn reports whether a dialog with an OK button appeared.
            OnDialogs(Sub(dlg) bReported = PressIn(dlg, "OK"))
            frm.mnuLogsApplication.PerformClick()
            Assert.True(bReported)
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTheNameAndVersion()
        Using frm As RunAppSysTray = NewForm("a")
            Dim sShown As String = ""
            OnDialogs(Sub(dlg)
                          sShown = CType(dlg, AboutBox).lblNameAndVersion.Text
                          PressIn(dlg, "OK")
                      End Sub)
            frm.mnuAbout.PerformClick()
            Assert.Equal(SSUtils.GetAppNameAndVersion(True), sShown)
        End Using
    End Sub

    <Fact>
    Public Sub MinimizeToTrayAsksHidesAndSaves()
        Using frm As RunAppSysTray = NewForm("a", "b")
            frm.Show()
            SelectRow(frm, 0)
            Click(frm, frm.btnMoveDown)
            OnDialogs(Press("Cancel"))
            ' Cancel keeps the window open and saves nothing.
            Click(frm, frm.btnMinToTray)
            Assert.True(frm.Visible)

            OnDialogs(Press("No"))
            Click(frm, frm.btnMinToTray)
            ' No hides the window to the tray without saving, so the file keeps "a b".
            Assert.False(frm.Visible)
            Assert.True(frm.ntfSystemInfo.Visible)
            Assert.Equal("a b", IniRows(Path.Combine(AppDir, RAST_INI)))

            frm.Show()
            OnDialogs(Press("Yes"))
            Click(frm, frm.btnMinToTray)
            Assert.False(frm.Visible)
            ' Yes saves before hiding, so the moved order "b a" is written.
            Assert.Equal("b a", IniRows(Path.Combine(AppDir, RAST_INI)))
        End Using
    End Sub

    <Fact>
    Public Sub ExitAsksYesNoOrCancel()
        Using frm As RunAppSysTray = NewForm("a")
            frm.Show()
            OnDialogs(Press("Cancel"))
            frm.mnuExit.PerformClick()
            Assert.True(frm.Visible)

            OnDialogs(Press("No"))
            frm.mnuExit.PerformClick()
            ' No only hides the form; Yes closes and disposes it.
            Assert.False(frm.Visible)
            Assert.False(frm.IsDisposed)

            frm.Show()
            OnDialogs(Press("Yes"))
            frm.mnuExit.PerformClick()
            Assert.True(frm.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub FileHelpersKeepTheirRules()
        Dim sDir As String = Path.Combine(AppDir, "helpers")
        Directory.CreateDirectory(sDir)
        ' Starts from an empty folder so later name checks see only this test's files.
        Assert.Equal(enumSSUtils.SUCCESS, SSUtils.DeleteFolderContents(sDir, ""))
        Dim sFile As String = Path.Combine(sDir, "note.txt")

        Assert.Equal(enumSSUtils.SUCCESS, SSUtils.FileTextWrite(sFile, "one"))
        ' Writing to an existing file fails unless the third argument allows overwriting, and the
        ' first text stays.
        Assert.Equal(enumSSUtils.EX_FILE_ALREADY_EXISTS, SSUtils.FileTextWrite(sFile, "two"))
        Assert.Equal("one", File.ReadAllText(sFile))
        Assert.Equal(enumSSUtils.SUCCESS, SSUtils.FileTextWrite(sFile, "two", True))

        Dim sBackup As String = ""
        Assert.Equal(0L, SSUtils.BackupFile(sFile, sDir, sBackup, "", False, False))
        ' The backup name adds FmtFileDate and a two-digit counter before the extension, starting
        ' at 01.
        Assert.Equal(Path.Combine(sDir, "note" & SSUtils.FmtFileDate() & "01.txt"), sBackup)
        Assert.Equal(Path.Combine(sDir, "note" & SSUtils.FmtFileDate() & "02.txt"), SSUtils.FindNextFilename(sDir, "note" & SSUtils.FmtFileDate(), "txt"))
        Assert.Equal(Path.Combine(sDir, "note" & SSUtils.FmtFileDate() & "02.txt"), SSUtils.FindHighestFilename(sDir, "note" & SSUtils.FmtFileDate(), "txt"))
        ' The array form returns the name without any extension.
        Assert.Equal(Path.Combine(sDir, "note" & SSUtils.FmtFileDate() & "02"), SSUtils.FindHighestFilenameArr(sDir, "note" & SSUtils.FmtFileDate(), New ArrayList From {"txt", "log"}))

        File.WriteAllText(sFile, "changed")
        ' Restoring copies the backup back and removes the backup file.
        Assert.Equal(0L, SSUtils.RestoreFile(sBackup, sFile, False))
        Assert.Equal("two", File.ReadAllText(sFile))
        Assert.False(File.Exists(sBackup))

        ' A file in an existing folder counts as valid without being created; one in a missing
        ' folder does not.
        Assert.True(SSUtils.IsValidFilename(Path.Combine(sDir, "new.txt")))
        Assert.False(File.Exists(Path.Combine(sDir, "new.txt")))
        Assert.False(SSUtils.IsValidFilename(Path.Combine(sDir, "missing", "new.txt")))
        Assert.Equal("007", SSUtils.PadLeft("7", 3, "0"))
        ' Padding never shortens a longer string.
        Assert.Equal("1234", SSUtils.PadRight("1234", 3))

        Dim aArr As New ArrayList
        Assert.Equal(enumSSUtils.SUCCESS, SSUtils.CopyStrArrToArrList({"x", "y"}, aArr))
        Dim sArr() As String = Nothing
        Assert.Equal(enumSSUtils.SUCCESS, SSUtils.CopyArrListToStrArr(aArr, sArr))
        Assert.Equal({"x", "y"}, sArr)

        Assert.Equal(enumSSUtils.SUCCESS, SSUtils.DeleteFolderContents(sDir, ""))
        Assert.Empty(Directory.GetFiles(sDir))
    End Sub

End Class
