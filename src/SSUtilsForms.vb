Option Explicit On

Public Class SSUtilsForms

    ''' <summary>
    ''' Shows an open file dialog in sPath with the file name part of sFilename. A name that does
    ''' not exist yet may be chosen too.
    ''' </summary>
    ''' <returns>The dialog's result; on OK the chosen full path is handed back in sFilename</returns>
    Public Shared Function OpenFile(ByVal ofd As OpenFileDialog, ByVal sPath As String, ByRef sFilename As String, _
                                    ByVal sDefaultExt As String, ByVal sFilter As String, _
                                    ByVal sErrMsg As String, ByVal sTitle As String, _
                                    Optional ByVal bShowMsgBox As Boolean = True) As DialogResult
        ofd.CheckFileExists = False
        Return ShowFileDialog(ofd, sPath, sFilename, sDefaultExt, sFilter, sErrMsg, sTitle, bShowMsgBox)
    End Function

    ''' <summary>
    ''' Shows a save file dialog in sPath with the file name part of sFilename.
    ''' </summary>
    ''' <returns>The dialog's result; on OK the chosen full path is handed back in sFilename</returns>
    Public Shared Function SaveFile(ByVal sfd As SaveFileDialog, ByVal sPath As String, ByRef sFilename As String, _
                                    ByVal sDefaultExt As String, ByVal sFilter As String, _
                                    ByVal bCheckFileExists As Boolean, _
                                    ByVal sErrMsg As String, ByVal sTitle As String, _
                                    Optional ByVal bShowMsgBox As Boolean = True) As DialogResult
        sfd.CheckFileExists = bCheckFileExists
        Return ShowFileDialog(sfd, sPath, sFilename, sDefaultExt, sFilter, sErrMsg, sTitle, bShowMsgBox)
    End Function

    Private Shared Function ShowFileDialog(ByVal fd As FileDialog, ByVal sPath As String, ByRef sFilename As String, _
                                           ByVal sDefaultExt As String, ByVal sFilter As String, _
                                           ByVal sErrMsg As String, ByVal sTitle As String, _
                                           ByVal bShowMsgBox As Boolean) As DialogResult
        Dim dr As DialogResult = DialogResult.Cancel

        Try
            fd.InitialDirectory = sPath
            fd.FileName = IO.Path.GetFileName(sFilename)
            ' "*.ini" gives the extension "ini"; "*.*" gives none.
            fd.DefaultExt = sDefaultExt.TrimStart("*"c, "."c)
            fd.Filter = sFilter
            If sTitle <> "" Then fd.Title = sTitle

            dr = fd.ShowDialog()
            If dr = DialogResult.OK Then sFilename = fd.FileName
        Catch ex As Exception
            SSUtils.ShowErrorEx(ex, sErrMsg, bShowMsgBox)
            dr = DialogResult.Cancel
        End Try

        Return dr
    End Function

End Class
