Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The jobs, through the program's own classes as the program joins them. Runs under Xvfb.
''' </summary>
Public Class JobTests

    Private Shared ReadOnly AppDir As String = SSUtils.GetAppDir()

    Private Shared Function Invoke(ByVal frm As Object, ByVal sName As String, ByVal ParamArray args() As Object) As Object
        Return frm.GetType().GetMethod(sName, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, args)
    End Function

    Private Shared Function Field(ByVal frm As Object, ByVal sName As String) As Object
        Return frm.GetType().GetField(sName, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm)
    End Function

    ''' <summary>Writes a script that records its arguments in sOut.</summary>
    Private Shared Function WriteScript(ByVal sOut As String) As String
        Dim sScript As String = Path.Combine(AppDir, "record.sh")
        File.WriteAllText(sScript, "#!/bin/sh" & vbLf & "echo ""$@"" > """ & sOut & """" & vbLf)
        Process.Start("chmod", "+x " & sScript).WaitForExit()
        Return sScript
    End Function

    Private Shared Function WaitForFile(ByVal sFile As String) As String
        For ii As Integer = 1 To 100
            If File.Exists(sFile) AndAlso File.ReadAllText(sFile) <> "" Then Return File.ReadAllText(sFile).Trim()
            Threading.Thread.Sleep(50)
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub IniRoundTripSelfTest()
        Dim sIni As String = Path.Combine(AppDir, "Test_RunAppSysTrayIni.ini")
        If File.Exists(sIni) Then File.Delete(sIni)
        Test_RunAppSysTrayIni.Test_RunAppSysTrayIni_Main()

        Dim AppList As New clsAppListItems
        Call New RunAppSysTrayIni(sIni).IniRead(AppList)
        Assert.Equal(13, AppList.Count)
        Dim item As clsAppListItem = AppList.ListItems("12")
        Assert.Equal("I am a CLP.---12", item.CLP)
        Assert.Equal("I am a Filename ---12", item.Filename)
    End Sub

    <Fact>
    Public Sub StartReadsTheIniNamedOnTheCommandLine()
        File.WriteAllText(Path.Combine(AppDir, "Work.ini"), "[Application00]" & vbLf & "Key=00" & vbLf & "Type=EXEC" & vbLf & "Description=Work" & vbLf & "Filename=/bin/true" & vbLf)
        Dim sLog As String = SSUtils.GetAppLogFilename(False)
        If File.Exists(sLog) Then File.Delete(sLog)

        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(AppDir, "RunAppSysTray.exe") & """ /ini=""Work.ini""")
        psi.UseShellExecute = False
        Using p As Process = Process.Start(psi)
            Try
                Assert.Contains("Using INI file: [Work.ini]", WaitForFile(sLog))
            Finally
                If Not p.HasExited Then p.Kill()
            End Try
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
            Assert.Equal(5, frm.mnuCtx.MenuItems.Count)

            frm.lvApp.Items(0).Selected = True
            Invoke(frm, "btnHandler_Click", frm.btnTest, EventArgs.Empty)
            Assert.Equal("one two", WaitForFile(sOut))

            File.Delete(sOut)
            frm.mnuCtx.MenuItems(4).PerformClick()
            Assert.Equal("one two", WaitForFile(sOut))
        End Using
    End Sub

    <Fact>
    Public Sub ColumnClickSortsTheList()
        Dim AppList As New clsAppListItems
        AppList.Add("FILE", "b", "/tmp/b", "", 0)
        AppList.Add("EXEC", "c", "/tmp/c", "", 1)
        AppList.Add("EXEC", "a", "/tmp/a", "", 2)
        Call New RunAppSysTrayIni(Path.Combine(AppDir, RAST_INI)).IniWrite(AppList)

        Using frm As New RunAppSysTray
            frm.Show()
            Application.DoEvents()
            Invoke(frm, "lvApp_ColumnClick", frm.lvApp, New ColumnClickEventArgs(1))
            Assert.Equal("a", frm.lvApp.Items(0).SubItems(1).Text)
            Assert.Equal("c", frm.lvApp.Items(2).SubItems(1).Text)
            Assert.True(CBool(Field(frm, "Dirty")))
        End Using
    End Sub

End Class
