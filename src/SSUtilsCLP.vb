Option Explicit On

''' <summary>
''' Reads the program's own command line as /key=value pairs, e.g. /ini="Work.ini".
''' </summary>
Public Class SSUtilsCLP

    Private Pairs As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Sub New(ByVal pclOptions As enumParseCommandLine)
    End Sub

    ''' <summary>
    ''' Collects every /key=value argument, surrounding quotes taken off the value. Other
    ''' arguments are passed over.
    ''' </summary>
    ''' <returns>True when at least one pair was found</returns>
    Public Function ParseCommandLinePairs() As Boolean
        Dim args() As String = Environment.GetCommandLineArgs()
        Dim iEq As Integer

        Pairs.Clear()
        ' args(0) is the program itself.
        For ii As Integer = 1 To args.Length - 1
            iEq = args(ii).IndexOf("="c)
            If args(ii).StartsWith("/") And iEq > 1 Then
                Pairs(args(ii).Substring(1, iEq - 1)) = args(ii).Substring(iEq + 1).Trim(""""c)
            End If
        Next

        Return Pairs.Count > 0
    End Function

    Public Function GetValue(ByVal sKey As String, ByRef sValue As String) As Boolean
        Return Pairs.TryGetValue(sKey, sValue)
    End Function

End Class
