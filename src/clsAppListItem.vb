' Holds one application entry as five string properties and builds it three ways: from an explicit
' key, from a list index turned into a key by RunAppSysTrayIni.FmtKey, or by copying another
' entry. ToString joins each value after its DSP_ label on one line.
Option Explicit On

''' <summary>
''' One entry of the application list: a section of the ini file, a row of lvApp.
''' </summary>
Public Class clsAppListItem

    Public Property [Type] As String
    Public Property Description As String
    Public Property Filename As String
    Public Property CLP As String
    Public Property Key As String

    Public Sub New(ByVal [Type] As String, ByVal Description As String, ByVal Filename As String, ByVal CLP As String, ByVal Key As String)
        Me.Type = [Type]
        Me.Description = Description
        Me.Filename = Filename
        Me.CLP = CLP
        Me.Key = Key
    End Sub

    Public Sub New(ByVal [Type] As String, ByVal Description As String, ByVal Filename As String, ByVal CLP As String, ByVal Index As Integer)
        Me.New([Type], Description, Filename, CLP, RunAppSysTrayIni.FmtKey(Index))
    End Sub

    ''' <summary>
    ''' Copies all five values, so later changes to the new entry leave the original untouched.
    ''' </summary>
    Public Sub New(ByVal AppListItem As clsAppListItem)
        Me.New(AppListItem.Type, AppListItem.Description, AppListItem.Filename, AppListItem.CLP, AppListItem.Key)
    End Sub

    Public Overrides Function ToString() As String
        Return DSP_KEY & ": " & Key & ", " & DSP_TYPE & ": " & [Type] & ", " & DSP_DESC & ": " & Description & ", " & _
               DSP_FILENAME & ": " & Filename & ", " & DSP_CLP & ": " & CLP
    End Function

End Class
