' Stand-in for the outside IniReader library (Org.Mentalis.Files), which no package registry
' serves: a small working reader and writer of plain [Section] / Key=Value text files, with only
' the members this program calls.
Option Explicit On

Namespace Org.Mentalis.Files

    Public Class IniReader

        Public Property Filename As String

        Public Sub New(ByVal sFile As String)
            Filename = sFile
        End Sub

        Private Function ReadLines() As List(Of String)
            If Not IO.File.Exists(Filename) Then Return New List(Of String)
            Return New List(Of String)(IO.File.ReadAllLines(Filename))
        End Function

        ''' <summary>The section name of a "[Name]" line, else Nothing.</summary>
        Private Shared Function SectionOf(ByVal sLine As String) As String
            sLine = sLine.Trim()
            If sLine.StartsWith("[") And sLine.EndsWith("]") Then Return sLine.Substring(1, sLine.Length - 2).Trim()
            Return Nothing
        End Function

        ''' <summary>The key of a "Key=Value" line, else Nothing.</summary>
        Private Shared Function KeyOf(ByVal sLine As String) As String
            Dim iEq As Integer = sLine.IndexOf("="c)
            If iEq < 0 Or sLine.TrimStart().StartsWith(";") Then Return Nothing
            Return sLine.Substring(0, iEq).Trim()
        End Function

        ''' <summary>
        ''' The line indexes where the section's lines start and end (the end one past its last
        ''' line); the start is -1 when the file has no such section.
        ''' </summary>
        Private Shared Sub FindSection(ByVal lines As List(Of String), ByVal section As String, ByRef iStart As Integer, ByRef iEnd As Integer)
            iStart = -1
            iEnd = lines.Count
            For ii As Integer = 0 To lines.Count - 1
                Dim sName As String = SectionOf(lines(ii))
                If sName Is Nothing Then Continue For
                If iStart >= 0 Then
                    iEnd = ii
                    Exit For
                End If
                If String.Equals(sName, section, StringComparison.OrdinalIgnoreCase) Then iStart = ii + 1
            Next
        End Sub

        ''' <summary>
        ''' The section names in file order; a missing file, or one without sections, gives a list
        ''' holding one empty string.
        ''' </summary>
        Public Function GetSectionNames() As ArrayList
            Dim aNames As New ArrayList
            For Each sLine As String In ReadLines()
                Dim sName As String = SectionOf(sLine)
                If sName IsNot Nothing Then aNames.Add(sName)
            Next
            If aNames.Count = 0 Then aNames.Add("")
            Return aNames
        End Function

        Public Function ReadString(ByVal section As String, ByVal key As String, ByVal defVal As String) As String
            Dim lines As List(Of String) = ReadLines()
            Dim iStart, iEnd As Integer
            FindSection(lines, section, iStart, iEnd)
            If iStart < 0 Then Return defVal
            For ii As Integer = iStart To iEnd - 1
                If String.Equals(KeyOf(lines(ii)), key, StringComparison.OrdinalIgnoreCase) Then
                    Return lines(ii).Substring(lines(ii).IndexOf("="c) + 1).Trim()
                End If
            Next
            Return defVal
        End Function

        ''' <summary>
        ''' Sets the key's value, adding the file, the section and the key as needed.
        ''' </summary>
        Public Sub Write(ByVal section As String, ByVal key As String, ByVal value As String)
            Dim lines As List(Of String) = ReadLines()
            Dim iStart, iEnd As Integer
            FindSection(lines, section, iStart, iEnd)
            If iStart < 0 Then
                lines.Add("[" & section & "]")
                lines.Add(key & "=" & value)
            Else
                Dim iAt As Integer = iStart
                For ii As Integer = iStart To iEnd - 1
                    If String.Equals(KeyOf(lines(ii)), key, StringComparison.OrdinalIgnoreCase) Then
                        lines(ii) = key & "=" & value
                        IO.File.WriteAllLines(Filename, lines)
                        Return
                    End If
                    If lines(ii).Trim() <> "" Then iAt = ii + 1
                Next
                lines.Insert(iAt, key & "=" & value)
            End If
            IO.File.WriteAllLines(Filename, lines)
        End Sub

    End Class

End Namespace
