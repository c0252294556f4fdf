Option Explicit On

Imports RunAppSysTray.Org.Mentalis.Files

Public Class RunAppSysTrayIni
  Inherits IniReader

#Region "New()"
  Public Sub New(ByVal sFilename As String)
    MyBase.New(sFilename)
  End Sub
#End Region

#Region "SetIniFilename()"
  Public Sub SetIniFilename(ByVal sFilename As String)
    Filename = sFilename
  End Sub
#End Region

#Region "FmtKey()"
  Public Shared Function FmtKey(ByVal Key As Integer) As String
    Dim sFmtKey As String

    ' Pads to at least two digits: 3 gives "03", 12 gives "12", 123 stays "123".
    sFmtKey = Format(Key, "0#")

    Return sFmtKey
  End Function
#End Region

#Region "IniRead()"
  ''' <summary>
  ''' Read application list from the ini file
  ''' </summary>
  ''' <param name="AppList"></param>
  ''' <remarks></remarks>
  Public Sub IniRead(ByRef AppList As clsAppListItems)
    Dim AppListItem As clsAppListItem
    Dim AppSections As ArrayList
    Dim sAppSection As String

    ' Clear the list
    AppList.Clear()

    ' The list was already cleared, so an error part way through leaves only the sections read
    ' before it.
    Try
      ' Get all the section names in the ini file    
      AppSections = GetSectionNames()
      If AppSections.Count >= 1 And AppSections.Item(0) <> "" Then
        ' Sections found, go thru each section and read the key, types & commandline parameters
        For Each sAppSection In AppSections
          ' The key comes from the Key entry inside the section, not from the section name; a
          ' missing entry yields an empty string, as do the other fields.
          AppListItem = New clsAppListItem(ReadString(sAppSection, INI_KEY_TYPE, ""), ReadString(sAppSection, INI_KEY_DESC, ""), ReadString(sAppSection, INI_KEY_FILENAME, ""), ReadString(sAppSection, INI_KEY_CLP, ""), ReadString(sAppSection, INI_KEY_KEY, ""))
          AppList.Add(AppListItem, AppListItem.Key)
          AppListItem = Nothing
        Next
      End If

    Catch ex As Exception
      SSUtils.ShowErrorEx(ex, "Error in IniRead():", True, True, False)
    End Try

  End Sub
#End Region

#Region "IniWrite()"
  ''' <summary>
  ''' Write to the ini file from the application list
  ''' </summary>
  ''' <param name="AppList"></param>
  ''' <remarks></remarks>
  Public Sub IniWrite(ByRef AppList As clsAppListItems)
    Dim AppListItem As clsAppListItem

    Try
      ' Deleting the file first keeps sections of entries no longer in the list from remaining
      ' after the write.
      If System.IO.File.Exists(Filename) Then
        System.IO.File.Delete(Filename)
      End If
      ' Items sharing a key map to the same section, so the one written last wins.
      For Each AppListItem In AppList.ListItems
        ' Save the section (Key), types & commandline parameters for each entry
        Write(INI_SEC_NAME_PREFIX & AppListItem.Key, INI_KEY_KEY, AppListItem.Key)
        Write(INI_SEC_NAME_PREFIX & AppListItem.Key, INI_KEY_TYPE, AppListItem.Type)
        Write(INI_SEC_NAME_PREFIX & AppListItem.Key, INI_KEY_DESC, AppListItem.Description)
        Write(INI_SEC_NAME_PREFIX & AppListItem.Key, INI_KEY_FILENAME, AppListItem.Filename)
        Write(INI_SEC_NAME_PREFIX & AppListItem.Key, INI_KEY_CLP, AppListItem.CLP)
      Next

    Catch ex As Exception
      SSUtils.ShowErrorEx(ex, "Error in IniWrite():", True, True, False)
    End Try

  End Sub
#End Region

End Class

#Region "Test_RunAppSysTrayIni"
Module Test_RunAppSysTrayIni

  ''' <summary>
  ''' Round-trip self-test: writes 13 entries to Test_RunAppSysTrayIni.ini, reads them back and
  ''' stops at the first mismatch with a message box.
  ''' </summary>
  Public Sub Test_RunAppSysTrayIni_Main()
    Dim AppList As clsAppListItems
    Dim AppListItem As clsAppListItem
    Dim RunAppSysTrayIni As RunAppSysTrayIni
    Dim ii As Integer, ix As Integer

    ' Fill list with sample data
    Dim sTypeKeyBase As String = "I am a Type---!"
    Dim sTypeKey As String = sTypeKeyBase
    Dim sDescBase As String = "I am a Description---."
    Dim sDesc As String = sDescBase
    Dim sFilenameBase As String = "I am a Filename ---"
    Dim sFilename As String = sFilenameBase
    Dim sCLPBase As String = "I am a CLP.---"
    Dim sCLP As String = sCLPBase
    Dim sKey As String

    ' Setup the app that will be used every time
    RunAppSysTrayIni = New RunAppSysTrayIni(SSUtils.GetAppDir() & System.IO.Path.DirectorySeparatorChar & "Test_RunAppSysTrayIni.ini")

    AppList = New clsAppListItems
    ix = 0
    ii = 0
    sKey = ""
    ' After this loop ix is 13, which is the expected count checked after reading back.
    For ix = 0 To 12
      AppList.Add(sTypeKeyBase & RunAppSysTrayIni.FmtKey(ix), sDescBase & RunAppSysTrayIni.FmtKey(ix), sFilenameBase & RunAppSysTrayIni.FmtKey(ix), sCLPBase & RunAppSysTrayIni.FmtKey(ix), ix)
    Next

    ' PART 1: Tests adding to the  INI
    ' Write it to the INI
    RunAppSysTrayIni.IniWrite(AppList)

    ' Verify it
    RunAppSysTrayIni.IniRead(AppList)
    ii = AppList.Count
    If ix <> ii Then
      MsgBox("Counts don't match!")
      Return
    End If

    ' Check the list directly
    ii = ii - 1
    For ix = 0 To ii
      ' Lookup by FmtKey(ix) requires the keys to read back in two-digit form.
      AppListItem = CType(AppList.ListItems(RunAppSysTrayIni.FmtKey(ix)), clsAppListItem)

      ' Verify the copy worked    
      Dim temp As Object = New clsAppListItem(AppListItem)
      System.Console.WriteLine(temp.ToString())
      temp = Nothing
    Next

    ' Verify the data loaded in via the list.Add
    ix = 0
    ' This loop assumes ListItems yields items in key order 00 to 12, matching ix.
    For Each AppListItem In AppList.ListItems
      System.Console.WriteLine(AppListItem.ToString())
      If AppListItem.Key <> (RunAppSysTrayIni.FmtKey(ix)) Then
        MsgBox("Key does not match!")
        Return
      End If
      sTypeKey = sTypeKeyBase & RunAppSysTrayIni.FmtKey(ix)
      If AppListItem.Type <> sTypeKey Then
        MsgBox("Type does not match!")
        Return
      End If
      sDesc = sDescBase & RunAppSysTrayIni.FmtKey(ix)
      If AppListItem.Description <> sDesc Then
        MsgBox("Description does not match!")
        Return
      End If
      sFilename = sFilenameBase & RunAppSysTrayIni.FmtKey(ix)
      If AppListItem.Filename <> sFilename Then
        MsgBox("Filename does not match!")
        Return
      End If
      sCLP = sCLPBase & RunAppSysTrayIni.FmtKey(ix)
      If AppListItem.CLP <> sCLP Then
        MsgBox("CLP does not match!")
        Return
      End If
      ix = ix + 1
    Next AppListItem
    Return

  End Sub
End Module
#End Region
