' Stand-in for the Windows shell's "WScript.Shell" object, a host these machines lack: the
' program's CreateObject("WScript.Shell") makes this class through its ProgId. Special folders are
' folders of that name under the user's application-data folder, and a shortcut is saved as
' Name=Value lines in its .lnk file.
Option Explicit On

Imports System.Runtime.InteropServices

<ProgId("WScript.Shell")> _
Public Class WshShell

    Public Function SpecialFolders(ByVal sName As String) As String
        Dim sFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), sName)
        IO.Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function

    Public Function CreateShortcut(ByVal sPathLink As String) As WshShortcut
        Return New WshShortcut(sPathLink)
    End Function

End Class

Public Class WshShortcut

    Public Property FullName As String
    Public Property TargetPath As String = ""
    Public Property Arguments As String = ""
    Public Property Description As String = ""
    Public Property WorkingDirectory As String = ""
    Public Property IconLocation As String = ""
    Public Property WindowStyle As Integer = 1
    Public Property Hotkey As String = ""

    Public Sub New(ByVal sPathLink As String)
        FullName = sPathLink
    End Sub

    Public Sub Save()
        IO.File.WriteAllLines(FullName, New String() { _
            "TargetPath=" & TargetPath, _
            "Arguments=" & Arguments, _
            "Description=" & Description, _
            "WorkingDirectory=" & WorkingDirectory, _
            "IconLocation=" & IconLocation, _
            "WindowStyle=" & WindowStyle, _
            "Hotkey=" & Hotkey})
    End Sub

End Class
