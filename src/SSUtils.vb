' Shared helpers for a Windows desktop or console program: error reporting, logging, application
' path and version lookup, conversion between string arrays and ArrayLists, file backup and
' restore, numbered-filename search, and launching files or URLs through the shell. ShowError and
' ShowErrorEx build a message from the VB Err object and the exception, then send it to a message
' box, LogFileWrite or the console. LogFileWrite gets its default target from GetAppLogFilename.
' The file helpers report failures through ShowErrorEx and return an enumSSUtils code, Err.Number
' or a Boolean. BackupFile combines FmtFileDate and FindNextFilename to choose an unused name, and
' the numbered-name searches build their digit masks with PadRight.
Imports System.IO

''' <summary>
''' Every member is Shared or a Declare, so callers use the class name and never need an instance;
''' apart from the Errors array, nothing holds state between calls.
''' </summary>
Public Class SSUtils

    Public Const ERR_LOG_FILE_APP As String = "Unable to locate the Application log file:"

    ' used for error reporting ... if string has "PathAndFilename", etc, then append text to it below
    Public Const SRC_FILENAME As String = "Source Filename:"
    Public Const SRC_FOLDER As String = "Source Folder:"
    Public Const DST_FILENAME As String = "Destination Filename:"
    Public Const DST_FOLDER As String = "Destination Folder:"
    Public Const BCK_FILENAME As String = "Backup Filename:"
    Public Const BCK_FOLDER As String = "Backup Folder:"
    Public Const ZIP_FILENAME As String = "ZIP Filename:"
    Public Const FILENAME As String = "Filename:"
    Public Const FILE_EXT_ZIP As String = "zip"

    ''' <summary>
    ''' Win32 wide-string length function; the string's address is passed as a Long.
    ''' </summary>
    Public Declare Function lstrlenW Lib "kernel32" (ByVal lpString As Long) As Long

    ' declared in Windows, but not in VB.NET
    Public Const S_OK As Long = &H0
    Public Const S_FALSE As Long = &H1

    ' Get Folder
    Public Const SHGFP_TYPE_CURRENT As Long = &H0
    Public Const SHGFP_TYPE_DEFAULT As Long = &H1
    ''' <summary>
    ''' &amp;H104 is 260 characters, the size of the space-filled buffer that GetFolderPath hands to
    ''' SHGetFolderPath.
    ''' </summary>
    Public Const MAX_LENGTH As Long = &H104

    ' SHGetFolderPath(OUT LPTSTR pszPath)
    ' HWND hwndOwner, int csidl, HANDLE hToken, DWORD dwFlags = SHGFP_TYPE_CURRENT
    Public Declare Function SHGetFolderPath Lib "shfolder.dll" Alias "SHGetFolderPathA" _
                        (ByVal hwndOwner As IntPtr, ByVal nFolder As Integer, ByVal hToken As IntPtr, _
                            ByVal dwReserved As Integer, ByVal lpszPath As String) As Integer

    ''' <summary>
    ''' Status texts in position order, with "Success" at index 0.
    ''' </summary>
    Public Shared Errors() As String = {"Success", "General error", "Null reference", _
        "Directory delete failed", "File delete failed", "Directory not found", "File already exists", _
        "File write failure", "File read failure", "File not found"}

    ''' <summary>
    ''' Err.Number and Err.Description are read from the VB Err object, so call this while Err still
    ''' holds the failure, as inside a Catch. If a message box is shown, the log is written only
    ''' when bWriteLogFile is set; without a box the text is always logged. Logged entries carry
    ''' date and time stamps and have their line breaks flattened.
    ''' </summary>
    Public Shared Sub ShowError(ByRef sMsg As String, Optional bShowMsgBox As Boolean = True, _
                                Optional ByVal bShowErr As Boolean = True, _
                                Optional bWriteLogFile As Boolean = False, _
                                Optional ByVal mbsMsgBoxStyle As MsgBoxStyle = MsgBoxStyle.Critical)

        Dim sMsgU As String = sMsg

        If bShowErr Then
            ' A negative number also gets its hex form appended; for example, Err.Number -1 gives
            ' "-1 [0xFFFFFFFF]".
            sMsgU &= ControlChars.CrLf _
                    & ControlChars.CrLf & "Value:" & ControlChars.Tab & Err.Number & _
                    CStr(IIf(Err.Number < 0, " [0x" & Hex(Err.Number) & "]", "")) & ControlChars.CrLf & _
                    "Msg:" & ControlChars.Tab & Err.Description
        End If

        If bShowMsgBox = True Then
            MsgBox(sMsgU, MsgBoxStyle.OkOnly Or mbsMsgBoxStyle)
            ' Passing True for the date stamp makes LogFileWrite choose the undated log file name,
            ' because the date is already in each entry.
            If bWriteLogFile Then LogFileWrite(sMsgU, , True, True, True)
        Else
            LogFileWrite(sMsgU, , True, True, True)
        End If

    End Sub

    ''' <summary>
    ''' By viewing ex.StackTrace, can find out where/when something was done
    ''' </summary>
    ''' <param name="ex"></param>
    ''' <param name="bShowMsgBox"></param>
    ''' <param name="bLogFileWrite"></param>
    ''' <returns>String of Error appended</returns>
    ''' <remarks></remarks>
    Public Shared Function ShowErrorEx(ByRef ex As Exception, Optional ByVal sMsg As String = "", Optional ByVal bShowMsgBox As Boolean = True, _
                                       Optional ByVal bLogFileWrite As Boolean = False, Optional ByVal bOutputConsole As Boolean = False) As String
        ' Returns the composed text as well as showing it, so callers such as DeleteFolderContents
        ' can collect several reports into one string. The text holds the optional caller message,
        ' the Err number and description, and the method that threw.
        Dim estack As String
        Dim sMsgU As String = ""

        ' The stack trace is read before the Try so the fallback in the Catch can still use it.
        estack = ex.StackTrace

        Try
            sMsgU = CStr(IIf(sMsg = "", "", sMsg & ControlChars.CrLf & ControlChars.CrLf))

            ' ex.TargetSite.ToString throws when TargetSite is Nothing, and that sends control to
            ' the Catch below.
            sMsgU &= "Value:" & ControlChars.Tab & Err.Number & _
                    CStr(IIf(Err.Number < 0, " [0x" & Hex(Err.Number) & "]", "")) & _
                            ControlChars.CrLf & _
                    "Msg:" & ControlChars.Tab & Err.Description & _
                            ControlChars.CrLf & _
                    "Source:" & ControlChars.Tab & ex.TargetSite.ToString
        Catch exInner As Exception
            ' The text built so far is kept, the stack trace is added, and logging is forced so
            ' the failure is recorded even with a message box.
            sMsgU &= estack
            bLogFileWrite = True
        Finally
            If bShowMsgBox Then MsgBox(sMsgU, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
            ' With no message box the text is always logged, so a failure is never silent.
            If (bShowMsgBox = False) Or bLogFileWrite Then LogFileWrite(sMsgU, , True, True, True)
            If bOutputConsole Then OutputConsole(sMsgU)

            ShowErrorEx = sMsgU
        End Try

    End Function

    ''' <summary>
    ''' Builds "&lt;folder of this assembly&gt;\&lt;assembly name&gt;[_yyyyMMdd].log". LogFileWrite
    ''' asks for the dated form only when its entries are not date-stamped.
    ''' </summary>
    Public Shared Function GetAppLogFilename(Optional ByVal bUseDate As Boolean = False) As String

        Dim sAppFileName As String = ""

        Try
            Dim assem As System.Reflection.Assembly
            Dim assemName As System.Reflection.AssemblyName
            assem = System.Reflection.Assembly.GetExecutingAssembly
            assemName = assem.GetName()
            Dim sPath As String

            sPath = System.IO.Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase).LocalPath)    ' remove URI format

            sAppFileName = sPath & IO.Path.DirectorySeparatorChar & _
                            assemName.Name & _
                            CStr(IIf(bUseDate, "_" & Format(Today, "yyyyMMdd"), "")) & _
                            ".log"
        Catch ex As Exception
            sAppFileName = ""
        Finally
            ' When the name cannot be built, the result is a relative, dated name with no ".log"
            ' extension, which resolves against the current directory.
            If sAppFileName = "" Then
                sAppFileName = "LorviBexLogFile_" & Format(Today, "yyyyMMdd")
            End If
            GetAppLogFilename = sAppFileName
        End Try
    End Function

    ''' <summary>
    ''' Adds formatted entry to a log file.
    ''' </summary>
    ''' <param name="sEntry"></param>
    ''' <param name="bAddNewLine"></param>
    ''' <param name="bAddStampDate"></param>
    ''' <param name="bAddStampTime"></param>
    ''' <param name="bRemoveVbNewLine"></param>
    ''' <param name="sLogFilename"></param>
    Public Shared Sub LogFileWrite(ByRef sEntry As String, _
                                   Optional bAddNewLine As Boolean = True, _
                                   Optional bAddStampDate As Boolean = False, _
                                   Optional ByVal bAddStampTime As Boolean = False, _
                                   Optional ByVal bRemoveVbNewLine As Boolean = False, _
                                   Optional ByRef sLogFilename As String = "", _
                                   Optional ByVal bOuputConsole As Boolean = True)


        ' Steps, in order: resolve the file name, build the optional date and time prefix, echo to
        ' the console, flatten line breaks, then append. sEntry and sLogFilename are ByRef, so the
        ' caller's variables may come back with line breaks replaced and with the resolved log
        ' path filled in.
        Dim s As String = ""

        ' The date goes in the file name only when it is not already stamped on the entry; for
        ' example, bAddStampDate False selects "<name>_yyyyMMdd.log".
        If sLogFilename = "" Then sLogFilename = GetAppLogFilename(Not (bAddStampDate))

        If bAddStampDate Then
            s &= Format(Now, "yyyyMMdd") & " "
        End If

        If bAddStampTime Then
            ' "hh" is a 12-hour clock with no AM/PM marker, and ffff gives ten-thousandths of a
            ' second; 3:05:07.1234 PM prints "03:05:07:1234".
            s &= Format(Now, "hh:mm:ss:ffff") & " "
        End If

        ' The console echo comes before the CrLf replacement, so the console shows the original
        ' line breaks.
        If bOuputConsole Then Console.WriteLine(sEntry)

        If bRemoveVbNewLine Then
            sEntry = Replace(sEntry, ControlChars.CrLf, " ")
        End If

        ' WriteAllText with append True creates the file if it is missing and otherwise adds to
        ' its end.
        My.Computer.FileSystem.WriteAllText(sLogFilename, _
                                            s & sEntry & CStr(IIf(bAddNewLine, ControlChars.CrLf, "")), True)
    End Sub


    ''' <summary>
    ''' Replaces any chr(13)+chr(10) combinations with a space chr(32)
    ''' </summary>
    ''' <param name="sStr"></param>
    Public Shared Sub OutputConsole(ByRef sStr As String, Optional ByVal bRemoveVbNewLine As Boolean = True)
        ' sStr is ByRef, so the caller's string is changed as well as printed.
        If bRemoveVbNewLine Then sStr = Replace(sStr, ControlChars.CrLf, " ")
        Console.WriteLine(sStr)
    End Sub

    ''' <summary>
    ''' Finds and returns the Application Exe path
    ''' </summary>
    ''' <returns>String, Application Directory</returns>
    ''' <remarks>Handles both console and Windows executables</remarks>
    Public Shared Function GetAppDir() As String
        ' Returns the folder of GetAppFullPath, which is the location of the assembly containing
        ' this class, or "" if that path cannot be parsed.
        Dim sAppDir As String

        sAppDir = ""

        Try
            sAppDir = System.IO.Path.GetDirectoryName(SSUtils.GetAppFullPath())
        Catch ex As Exception
            sAppDir = ""
        End Try

        GetAppDir = sAppDir
    End Function

    ''' <summary>
    ''' If counts are different then string array is resized to accomodate
    ''' </summary>
    ''' <param name="aArr"></param>
    ''' <param name="sArr"></param>
    ''' <remarks></remarks>
    Public Shared Function CopyArrListToStrArr(ByRef aArr As ArrayList, ByRef sArr() As String) As enumSSUtils
        ' Makes sArr exactly as long as the list and converts each element with CStr. A Nothing
        ' list returns EX_NULL_REFERENCE. An element CStr cannot convert returns EX_GENERAL,
        ' leaving the earlier elements copied.
        CopyArrListToStrArr = enumSSUtils.SUCCESS
        Dim iCounter As Integer
        Dim iLength As Integer = 0

        Try
            iCounter = 0
            iLength = aArr.Count
            If iLength = 0 Then
                ' An empty list yields a zero-length array rather than Nothing, so GetUpperBound
                ' on the result returns -1 instead of throwing.
                Array.Resize(sArr, 0)
                Exit Try
            End If

            ' ReDim Preserve also works when sArr arrives as Nothing; a list of 3 items gives
            ' indexes 0 To 2.
            ReDim Preserve sArr(0 To iLength - 1)
            Array.Clear(sArr, 0, iLength)
            iLength -= 1
            For iCounter = 0 To iLength
                sArr(iCounter) = CStr(aArr(iCounter))
            Next iCounter
        Catch ex As NullReferenceException
            CopyArrListToStrArr = enumSSUtils.EX_NULL_REFERENCE
        Catch ex As Exception
            CopyArrListToStrArr = enumSSUtils.EX_GENERAL
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Clears target array list and then copies only to accomodate  
    ''' </summary>
    ''' <param name="sArr"></param>
    ''' <param name="aArr"></param>
    ''' <remarks></remarks>
    Public Shared Function CopyStrArrToArrList(ByRef sArr() As String, ByRef aArr As ArrayList) As enumSSUtils
        ' An empty sArr leaves aArr untouched rather than cleared. A Nothing sArr, or a Nothing
        ' aArr with a non-empty sArr, returns EX_NULL_REFERENCE.
        CopyStrArrToArrList = enumSSUtils.SUCCESS
        Dim iCounter As Integer
        Dim iLength As Integer = 0

        Try
            iCounter = 0
            iLength = sArr.Length
            If iLength > 0 Then
                aArr.Clear()
                For Each s As String In sArr
                    aArr.Add(s)
                Next s
            End If
        Catch ex As NullReferenceException
            CopyStrArrToArrList = enumSSUtils.EX_NULL_REFERENCE
        Catch ex As Exception
            CopyStrArrToArrList = enumSSUtils.EX_GENERAL
        Finally
        End Try
    End Function


    ''' <summary>
    ''' Display the String Array
    ''' </summary>
    ''' <param name="sName"></param>
    ''' <param name="aString"></param>
    ''' <remarks></remarks>
    Public Shared Sub DisplayStringArr(ByRef sName As String, ByRef aString() As String)
        ' Shows the name and then one element per line in a single message box. aString must not
        ' be Nothing, because GetUpperBound is called on it without a check.
        Dim iC As Integer
        Dim iL As Integer
        Dim sB As String

        sB = sName & ControlChars.CrLf & ControlChars.CrLf

        ' Upper bound plus one is the element count; a zero-length array gives 0 and takes the "No
        ' strings selected!" branch.
        iL = aString.GetUpperBound(0) + 1

        If iL < 1 Then
            sB &= "No strings selected!"
            MsgBox(sB)
            Exit Sub
        End If

        iL -= 1

        For iC = 0 To iL
            sB &= aString(iC) & "" & ControlChars.CrLf
        Next iC

        MsgBox(sB)

    End Sub

    ''' <summary>
    ''' Displays a StringArray
    ''' </summary>
    ''' <param name="sName"></param>
    ''' <param name="aString"></param>
    ''' <remarks></remarks>
    Public Shared Sub DisplayStringArr(ByRef sName As String, ByRef aString As ArrayList)
        ' Converts first so the array overload does the display; an empty list becomes a
        ' zero-length array and shows the "No strings selected!" text.
        Dim sStringArr() As String = Nothing

        SSUtils.CopyArrListToStrArr(aString, sStringArr)
        SSUtils.DisplayStringArr(sName, sStringArr)
    End Sub

    ''' <summary>
    ''' Deletes all files and sub directories from a directory.
    ''' </summary>
    ''' <param name="sPath"></param>
    ''' <param name="retError"></param>
    ''' <param name="bShowMsgBox"></param>
    ''' <returns>enumSSUtils</returns>
    ''' <remarks>The files can be locked and used by other programs, if true</remarks>
    Public Shared Function DeleteFolderContents(ByRef sPath As String, ByRef retError As String, _
                                Optional ByVal bShowMsgBox As Boolean = True) As enumSSUtils

        ' A trailing separator is added only when missing, so "C:\Temp" and "C:\Temp\" name the
        ' same DirectoryInfo.
        Dim di As New IO.DirectoryInfo(CStr(IIf(IO.Path.DirectorySeparatorChar = Right(sPath, 1), sPath, sPath & IO.Path.DirectorySeparatorChar)))
        Dim diSub As IO.DirectoryInfo
        Dim fi As IO.FileInfo
        ' A missing folder is reported by the subfolder step, which then returns its status code.
        DeleteFolderContents = enumSSUtils.SUCCESS

        ' Delete the Directories
        Try
            ' Each subfolder is removed recursively. The first failure ends this loop, skips the
            ' remaining subfolders, and replaces retError rather than appending to it.
            For Each diSub In di.GetDirectories
                diSub.Delete(True)
            Next
        Catch ex As Exception
            DeleteFolderContents = enumSSUtils.EX_DIR_DELETE_FAILED
            retError = ShowErrorEx(ex, , bShowMsgBox)
            ' If the folder itself is missing, the method ends here with EX_DIR_DELETE_FAILED;
            ' otherwise it goes on to delete the files.
            If Not di.Exists Then Exit Function
        End Try

        ' and then the files
        For Each fi In di.GetFiles()
            Try
                fi.Delete()
            Catch ex As Exception
                DeleteFolderContents = enumSSUtils.EX_FILE_DELETE_FAILED
                retError &= ShowErrorEx(ex, fi.FullName, bShowMsgBox) & ControlChars.CrLf & ControlChars.CrLf
            End Try
        Next
    End Function

    ''' <summary>
    ''' Write string to file
    ''' </summary>
    ''' <param name="sFilename"></param>
    ''' <param name="sStr"></param>
    ''' <param name="bOverwrite"></param>
    ''' <returns></returns>
    Public Shared Function FileTextWrite(ByRef sFilename As String, ByRef sStr As String, _
                                         Optional ByVal bOverwrite As Boolean = False) As enumSSUtils
        ' An existing file without bOverwrite returns EX_FILE_ALREADY_EXISTS, with no message and
        ' no write. With bOverwrite the old file is deleted first. Any exception shows a message
        ' box and returns EX_FILE_WRITE_FAILURE.
        Dim ret As enumSSUtils
        ret = enumSSUtils.SUCCESS

        Try
            If File.Exists(sFilename) = True Then
                If bOverwrite Then
                    File.Delete(sFilename)
                Else
                    ret = enumSSUtils.EX_FILE_ALREADY_EXISTS
                    Exit Try
                End If
            End If

            ' StreamWriter(path) creates the file, or truncates one that appeared after the check
            ' above.
            Dim s As New StreamWriter(sFilename)
            s.Write(sStr)
            s.Close()
        Catch ex As Exception
            SSUtils.ShowErrorEx(ex, "Error occurred writing text file: " & ControlChars.CrLf & ControlChars.CrLf & "[" & sFilename & "]")
            ret = enumSSUtils.EX_FILE_WRITE_FAILURE
        Finally
            FileTextWrite = ret
        End Try

    End Function

    ''' <summary>
    ''' Open a file like Excel with the File Associations
    ''' </summary>
    ''' <returns>Result of ShellExecute, greater than 32 on success</returns>
    Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, _
                        ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, _
                        ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Long

    ' for Office
    Public Const STR_MSOFFICE12_INSTALLROOT As String = "SOFTWARE\Microsoft\Office\12.0\Common\InstallRoot"
    Public Const STR_MSOFFICE12_INSTALLROOT_PATH As String = "Path"

    Public Shared Function OpenLocFile(ByVal sFilename As String) As Long

        ' The quotes keep a path with spaces as one file argument. A null verb runs the file's
        ' default association, and a show command of 1 opens a normal window.
        Dim sPathFilename As String = """" & sFilename & """"

        OpenLocFile = ShellExecute(0, vbNullString, sPathFilename, vbNullString, vbNullString, 1)
    End Function

    ''' <summary>
    ''' Open a file like Excel with the File Associations
    ''' </summary>
    ''' <returns>T/F</returns>
    ''' <remarks></remarks>
    Public Shared Function OpenLocFile(ByVal sFilename As String, ByVal sVerb As String, _
                                      ByVal winStyle As ProcessWindowStyle, _
                                      Optional ByVal bUseShellExe As Boolean = True, _
                                      Optional sCLP As String = "", _
                                      Optional bShowMsgBox As Boolean = False, _
                                      Optional bLogFileWrite As Boolean = False, _
                                      Optional bOutputConsole As Boolean = False) As Boolean
        ' Launches through Process.Start; Verb has effect only when bUseShellExe is True. Failures
        ' go to ShowErrorEx, which logs whenever bShowMsgBox is False, and then return False.
        Dim bRetT As Boolean = True

        Try
            Dim startparm As New ProcessStartInfo
            startparm.Verb = sVerb
            startparm.Arguments = sCLP
            startparm.WindowStyle = winStyle
            startparm.FileName = sFilename
            startparm.UseShellExecute = bUseShellExe
            System.Diagnostics.Process.Start(startparm)
        Catch ex As Exception
            SSUtils.ShowErrorEx(ex, "Error launching:" & ControlChars.CrLf & ControlChars.CrLf & "File:" & ControlChars.Tab & "[" & sFilename & "]" & ControlChars.CrLf & _
                        "Params:" & ControlChars.Tab & "[" & sCLP & "]", bShowMsgBox, bLogFileWrite, bOutputConsole)
            bRetT = False
        Finally
            OpenLocFile = bRetT
        End Try
    End Function

    Public Shared Function OpenLocURL(ByVal sURL As String) As Long
        ' Uses the explicit "open" verb, so a URL opens in the handler registered for its scheme.
        OpenLocURL = ShellExecute(0, "open", sURL, vbNullString, vbNullString, 1)
    End Function

    Public Shared Function OpenLocMailTo(ByVal sAddr As String) As Integer
        ' Prefixes "mailto:" so the shell opens the default mail handler; the Long result is
        ' narrowed to Integer.
        Return CInt(ShellExecute(0, vbNullString, "mailto:" & sAddr, vbNullString, vbNullString, 1))
    End Function

    ''' <summary>
    ''' File Date format
    ''' </summary>
    ''' <param name="sFmtSpec"></param>
    ''' <param name="sSeparator"></param>
    ''' <returns>String, Format of file date, with separator.</returns>
    Public Shared Function FmtFileDate(Optional ByVal sFmtSpec As String = "yyyyMMdd", Optional ByVal sSeparator As String = "_") As String
        ' With the defaults the result is "_" followed by today's eight-digit yyyyMMdd; BackupFile
        ' appends it to the file stem.
        Dim sDate As String = sSeparator & _
            Format(DateTime.Today, sFmtSpec)

        Return sDate
    End Function

    Public Shared Function FindNextFilename(ByVal sPath As String, _
                            ByVal sFilenamePre As String, _
                            ByVal sFilenameExt As String, _
                            Optional ByVal sSeparator As String = "", _
                            Optional ByVal iLen As Integer = 2, _
                            Optional ByVal iStart As Integer = 1, _
                            Optional ByVal bReserveFile As Boolean = False) As String
        ' Counts upward from iStart and returns the first "<sPath>\<pre><sep><number>.<ext>" that
        ' does not exist. With iLen 2, "data" and "txt", it tries data01.txt, then data02.txt, and
        ' so on. Past 99 the number simply prints with more digits, such as data100.txt.
        Dim sPathFilename As String = ""
        Dim bFound As Boolean
        Dim iIndex As Integer = iStart
        Dim sFmt As String

        bFound = False
        ' PadRight("", 2, "0") gives "00", the Format mask that zero-pads the index to iLen
        ' digits.
        sFmt = SSUtils.PadRight("", iLen, "0")
        Do
            sPathFilename = _
                sPath & IO.Path.DirectorySeparatorChar & sFilenamePre & _
                    sSeparator & Format(iIndex, sFmt) & "." & sFilenameExt
            If Not (IO.File.Exists(sPathFilename)) Then
                bFound = True
                Exit Do
            End If
            iIndex += 1
        Loop Until bFound

        If Not (bFound) Then
            sPathFilename = ""
        ElseIf bReserveFile Then
            ' Creating an empty file claims the name, so a later search skips it.
            System.IO.File.Create(sPathFilename).Close()
        End If

        FindNextFilename = sPathFilename
    End Function

    ''' <summary>
    ''' Searches for next numbered filename until failure to find.
    ''' </summary>
    ''' <param name="sPath"></param>
    ''' <param name="sFilenamePre"></param>
    ''' <param name="sFilenameExt"></param>
    ''' <param name="sSeparator"></param>
    ''' <param name="iLen"></param>
    ''' <param name="iStart"></param>
    ''' <param name="bReserveFile"></param>
    ''' <returns>File Name including path of highest file name or zero length path and filename if not found.</returns>
    ''' <remarks></remarks>
    Public Shared Function FindHighestFilename(ByVal sPath As String, _
                        ByVal sFilenamePre As String, _
                        ByVal sFilenameExt As String, _
                        Optional ByVal sSeparator As String = "", _
                        Optional ByVal iLen As Integer = 2, _
                        Optional ByVal iStart As Integer = 1, _
                        Optional ByVal bReserveFile As Boolean = False) As String
        ' Counts down from the largest iLen-digit number. It returns the name one above the
        ' highest existing number; for example, if data05 exists and 06 to 99 do not, it returns
        ' data06. If no numbered file exists down to iStart, it returns the iStart name. If the
        ' top number itself exists, the result is "".
        Dim sPathFilename As String = ""
        Dim sPFN As String = ""
        Dim bFound As Boolean
        Dim iIndex As Integer
        Dim sFmt As String

        ' PadRight("", 2, "9") is "99", the starting index for iLen 2.
        iIndex = CInt(SSUtils.PadRight("", iLen, "9"))
        bFound = False
        sFmt = SSUtils.PadRight("", iLen, "0")
        Do
            ' sPFN holds the previous, higher candidate, so when a file is found, the name just
            ' above it can be restored.
            sPFN = sPathFilename
            sPathFilename = _
                sPath & IO.Path.DirectorySeparatorChar & sFilenamePre & _
                    sSeparator & Format(iIndex, sFmt) & "." & sFilenameExt

            If Not (IO.File.Exists(sPathFilename)) Then
                sPFN = sPathFilename
            Else
                sPathFilename = sPFN
                bFound = True
                Exit Do
            End If
            iIndex -= 1
            If iIndex < iStart Then
                bFound = True
            End If
        Loop Until bFound

        If Not (bFound) Then
            sPathFilename = ""
        ElseIf bReserveFile Then
            System.IO.File.Create(sPathFilename).Close()
        End If

        FindHighestFilename = sPathFilename
    End Function

    ''' <summary>
    ''' Searches path for all highest filename extensions for a given filename (no extension) 
    ''' </summary>
    ''' <param name="sPath"></param>
    ''' <param name="sFilenamePre"></param>
    ''' <param name="aFilenameExt"></param>
    ''' <param name="sSeparator"></param>
    ''' <param name="iLen"></param>
    ''' <param name="iStart"></param>
    ''' <param name="bReserveFile"></param>
    ''' <returns>Highest Filename</returns>
    ''' <remarks></remarks>
    Public Shared Function FindHighestFilenameArr(ByVal sPath As String, _
                    ByVal sFilenamePre As String, _
                    ByVal aFilenameExt As ArrayList, _
                    Optional ByVal sSeparator As String = "", _
                    Optional ByVal iLen As Integer = 2, _
                    Optional ByVal iStart As Integer = 1, _
                    Optional ByVal bReserveFile As Boolean = False) As String
        ' Finds the next free stem for each extension, without extensions. A result is given only
        ' when every extension produced a name, and the last one after sorting is taken. Because
        ' the numbers are zero-padded to the same width, the string order matches numeric order,
        ' and the top stem is free for every extension. The returned name has no extension.
        Dim sFile As String = ""
        Dim aStr As New ArrayList

        For Each sExt As String In aFilenameExt
            ' bReserveFile is not passed here, so the search itself creates no files; reserving
            ' happens below once one stem is chosen.
            sFile = FindHighestFilename(sPath, sFilenamePre, sExt, sSeparator, iLen, iStart)
            If sFile <> "" Then
                aStr.Add(sPath & IO.Path.DirectorySeparatorChar & System.IO.Path.GetFileNameWithoutExtension(sFile))
            End If
        Next sExt

        sFile = ""

        If (aStr.Count > 0) And (aStr.Count = aFilenameExt.Count) Then
            aStr.Sort()
            sFile = CStr(aStr.Item(aStr.Count - 1))
            If bReserveFile Then
                For Each sExt As String In aFilenameExt
                    Dim fileExt() As Byte = {}
                    ' Writes a zero-byte file per extension to claim the chosen stem.
                    IO.File.WriteAllBytes(sFile & "." & sExt, fileExt)
                Next sExt
            End If
        End If

        FindHighestFilenameArr = sFile
    End Function

    Public Shared Function PadLeft(ByVal sText As String, ByVal iSize As Integer, _
                            Optional ByVal sChar As String = " ") As String
        ' Pads on the left to iSize using the first character of sChar, or a space when sChar is
        ' empty. Text of iSize or more characters is returned unchanged, never cut. PadLeft("7",
        ' 3, "0") gives "007".
        Dim sBuff As String

        If Len(sChar) = 0 Then sChar = " "

        If Len(sText) >= iSize Then
            PadLeft = sText
            Exit Function
        End If

        sBuff = New String(CChar(sChar), iSize)

        sBuff = Mid(sBuff, 1, iSize - Len(sText)) + sText

        PadLeft = sBuff
    End Function

    Public Shared Function PadRight(ByVal sText As String, ByVal iSize As Integer, _
                            Optional ByVal sChar As String = " ") As String
        Dim sBuff As String

        ' An empty pad string falls back to a space, because CChar needs at least one character.
        If Len(sChar) = 0 Then sChar = " "

        If Len(sText) >= iSize Then
            PadRight = sText
            Exit Function
        End If

        sBuff = New String(CChar(sChar), iSize)

        ' PadRight("", 2, "9") gives "99" and PadRight("ab", 4, "-") gives "ab--".
        sBuff = sText + Mid(sBuff, 1, iSize - Len(sText))

        PadRight = sBuff
    End Function

    ''' <summary>
    ''' Get the App name and version
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Shared Function GetAppNameAndVersion(Optional ByVal bAddVersion As Boolean = False) As String
        ' Produces "<CompanyName>: <ProductName>", plus ", v<major.minor.build.revision>" when
        ' bAddVersion is set.
        GetAppNameAndVersion = My.Application.Info.CompanyName & ": " & _
            My.Application.Info.ProductName & _
                CStr(IIf(bAddVersion, ", v" & System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString, ""))
    End Function

    ''' <summary>
    ''' Gets the App Version
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Shared Function GetAppVersion() As String
        GetAppVersion = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
    End Function

    ''' <summary>
    ''' Get the Application full Path and Filename
    ''' </summary>
    ''' <returns>String or zero length on error</returns>
    ''' <remarks></remarks>
    Public Shared Function GetAppFullPath() As String
        ' Location is the file of the assembly containing this class, which is the program's
        ' executable only when the class is compiled into it.
        GetAppFullPath = System.Reflection.Assembly.GetExecutingAssembly.Location
    End Function

    Public Shared Function GetSSRightsReserved() As String
        ' The year comes from the current clock each time it is called, not from build data.
        GetSSRightsReserved = "All Rights Reserved (C) " & Format(Now, "yyyy") & " " & My.Application.Info.CompanyName
    End Function


    ''' <summary>
    ''' Backup file
    ''' </summary>
    ''' <param name="sSrcFilename">Source filename with path</param>
    ''' <param name="sDstFolder">Destination folder</param>
    ''' <param name="sBackupFilename">Generated backup filename</param>
    ''' <param name="bOverwrite"></param>
    ''' <param name="bShowMsg"></param>
    ''' <param name="bLogFileWrite"></param>
    ''' <param name="bOutputConsole"></param>
    ''' <returns>Long containing Error Number or zero if success</returns>
    ''' <remarks></remarks>
    Public Shared Function BackupFile(ByVal sSrcFilename As String, _
                                     ByVal sDstFolder As String, ByRef sBackupFilename As String, _
                                     Optional ByVal sFileExt As String = "", _
                                     Optional ByVal bOverwrite As Boolean = False, _
                                     Optional ByVal bShowMsg As Boolean = True, _
                                     Optional ByVal bLogFileWrite As Boolean = False, _
                                      Optional bOutputConsole As Boolean = False) As Long


        ' When sBackupFilename is empty, a name is built in sDstFolder and returned through that
        ' ByRef parameter; otherwise the given value is used as the full destination path. Returns
        ' 0 on success or Err.Number on failure. The chosen name is logged in both cases.
        BackupFile = 0

        Dim sFile As String = sBackupFilename
        Dim sDate As String
        Dim sExt As String

        Try
            If sBackupFilename = "" Then
                sFile = System.IO.Path.GetFileNameWithoutExtension(sSrcFilename)
                sDate = FmtFileDate("yyyyMMdd")
                sFile &= sDate
                ' The dot is removed because FindNextFilename adds its own; "report.xlsx" becomes
                ' "report_<yyyyMMdd>01.xlsx" in the destination when that number is free.
                sExt = CStr(IIf(sFileExt = "", Replace(System.IO.Path.GetExtension(sSrcFilename), ".", ""), sFileExt))
                sFile = FindNextFilename(sDstFolder, sFile, sExt)
                sBackupFilename = sFile
            End If
            IO.File.Copy(sSrcFilename, sFile, bOverwrite)
        Catch ex As Exception

            ShowErrorEx(ex, "An error occurred in BackupFile:" & ControlChars.CrLf & ControlChars.CrLf & _
                        SRC_FILENAME & ControlChars.CrLf & "[" & sSrcFilename & "]" & ControlChars.CrLf & ControlChars.CrLf & _
                        DST_FOLDER & ControlChars.CrLf & "[" & sDstFolder & "]" & ControlChars.CrLf & ControlChars.CrLf & _
                        BCK_FILENAME & ControlChars.CrLf & "[" & sFile & "]", bShowMsg, bLogFileWrite, bOutputConsole)

            ' Inside a Catch, VB sets Err from the exception, so this returns its number as the
            ' failure code.
            BackupFile = Err.Number
        Finally
            ' The Finally block logs the backup name whether the copy succeeded or not.
            LogFileWrite(BCK_FILENAME & " [" & sFile & "]", , True, True, True)
        End Try

    End Function

    ''' <summary>
    ''' Restore the backed up file to the original filename
    ''' </summary>
    ''' <param name="sFilename"></param>
    ''' <param name="sSrcFilename"></param>
    ''' <param name="bShowMsg"></param>
    ''' <returns>Error if any</returns>
    ''' <remarks></remarks>
    Public Shared Function RestoreFile(ByVal sFilename As String, ByVal sSrcFilename As String, _
                Optional ByVal bShowMsg As Boolean = True) As Long
        ' Moves the backup sFilename over the original path and then removes the backup. Returns 0
        ' on success or Err.Number on failure; failures are always logged, because True is passed
        ' for logging.
        RestoreFile = 0
        Try
            ' File.Copy without overwrite throws if the target exists, so the target is deleted
            ' first. If the copy then fails, the original is gone and the backup remains.
            If IO.File.Exists(sSrcFilename) Then IO.File.Delete(sSrcFilename)
            IO.File.Copy(sFilename, sSrcFilename)
            IO.File.Delete(sFilename)
        Catch ex As Exception
            ShowErrorEx(ex, "An error occurred restoring the Backup File to the Source File:" & ControlChars.CrLf & ControlChars.CrLf & _
                        BCK_FILENAME & ControlChars.CrLf & "[" & sFilename & "]" & ControlChars.CrLf & ControlChars.CrLf & _
                        SRC_FILENAME & ControlChars.CrLf & "[" & sSrcFilename & "]", bShowMsg, True)
            RestoreFile = Err.Number
        End Try

    End Function

    ''' <summary>
    ''' Write, read, and delete the file
    ''' </summary>
    ''' <param name="sFilename"></param>
    ''' <returns>T/F</returns>
    ''' <remarks></remarks>
    Public Shared Function IsValidFilename(ByVal sFilename As String) As Boolean

        ' Tests a path by creating, writing and deleting a probe file. Any exception on the way
        ' returns False.
        Try

            If IO.File.Exists(sFilename) Then
                ' An existing file counts as valid and is left untouched.
                Return True
            End If

            Dim s As New StreamWriter(sFilename)
            s.Write("1")
            s.Close()

            File.Delete(sFilename)

        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function


    ''' <summary>
    ''' Gets the orginal Machine Name using Environment
    ''' </summary>
    ''' <returns>String or zero length on error</returns>
    ''' <remarks></remarks>
    Public Shared Function GetMachineName() As String
        ' Returns "" instead of throwing when the machine name cannot be read.
        GetMachineName = ""
        Try
            GetMachineName = Environment.MachineName
        Catch ex As Exception
            GetMachineName = ""
        End Try
    End Function

    Public Shared Function GetGUID() As String
        Dim gd As System.Guid
        gd = System.Guid.NewGuid()

        ' The default Guid.ToString form is 36 characters with hyphens, made uppercase here.
        Return gd.ToString.ToUpper
    End Function

    ''' <summary>
    ''' Returns the absolute path of the directory
    ''' </summary>
    ''' <param name="MyHandle"></param>
    ''' <param name="csidl"></param>
    ''' <param name="SHGFP_TYPE"></param>
    ''' <param name="bPerUserInit"></param>
    ''' <param name="bNonAliasPIDL"></param>
    ''' <param name="bUnverifiedPath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetFolderPath(ByRef MyHandle As IntPtr, ByVal csidl As enumCSIDL, _
            ByVal SHGFP_TYPE As Long, ByVal bPerUserInit As Boolean, ByVal bNonAliasPIDL As Boolean, _
            ByVal bUnverifiedPath As Boolean) As String

        ' Fills a 260-space buffer through SHGetFolderPath and returns it trimmed. The API's
        ' result code is only written to the console, so the buffer is returned whatever that code
        ' is.
        Dim sPath As String
        Dim lFlags As Long              'received flags

        sPath = Space(MAX_LENGTH)

        ' Each Boolean ORs one flag bit into the CSIDL value; bPerUserInit with bUnverifiedPath
        ' adds &H4800.
        If bPerUserInit Then lFlags = lFlags Or &H800L
        If bNonAliasPIDL Then lFlags = lFlags Or &H1000L
        If bUnverifiedPath Then lFlags = lFlags Or &H4000L

        ' SHGFP_TYPE fills the API's fourth parameter, choosing the current or the default path
        ' through SHGFP_TYPE_CURRENT or SHGFP_TYPE_DEFAULT.
        Console.WriteLine(SHGetFolderPath(MyHandle, csidl Or lFlags, IntPtr.Zero, SHGFP_TYPE, sPath))

        GetFolderPath = sPath.Trim
    End Function

    ''' <summary>
    ''' Makes the shortcut [sName].lnk in the Startup folder through the shell's WScript.Shell
    ''' object. Errors are raised to the caller.
    ''' </summary>
    Public Shared Sub CreateShortCutOnStartup(ByVal bCurrentUser As Boolean, ByVal sName As String, ByVal sComment As String, _
            ByVal sTargetPath As String, ByVal sWorkingDirectory As String, ByVal sIconLocation As String, _
            ByVal sHotkey As String, ByVal iWindowStyle As Integer, ByVal sArguments As String)
        Dim oShell As Object = CreateObject("WScript.Shell")
        ' The late-bound SpecialFolders lookup takes "Startup" for the current user and
        ' "AllUsersStartup" otherwise.
        Dim sFolder As String = oShell.SpecialFolders(CStr(IIf(bCurrentUser, "Startup", "AllUsersStartup")))
        ' CreateShortcut only builds the link object in memory; nothing is written until Save.
        Dim oLink As Object = oShell.CreateShortcut(sFolder & IO.Path.DirectorySeparatorChar & sName & ".lnk")

        oLink.TargetPath = sTargetPath
        oLink.Arguments = sArguments
        oLink.Description = sComment
        oLink.WorkingDirectory = sWorkingDirectory
        oLink.IconLocation = sIconLocation
        oLink.WindowStyle = iWindowStyle
        ' Hotkey is assigned only for a non-empty string, so an empty value leaves the shortcut
        ' without a key.
        If sHotkey <> "" Then oLink.Hotkey = sHotkey
        oLink.Save()
    End Sub
End Class
