' Holds clsAppListItem objects in a VB Collection and exposes their count, adding and clearing.
' Items can be added ready-made under an optional key, or built from their fields.
Option Explicit On

Public Class clsAppListItems

    Public ListItems As New Collection

    Public ReadOnly Property Count() As Integer
        Get
            Return ListItems.Count
        End Get
    End Property

    ''' <summary>
    ''' Index is used as the Collection key, and leaving it as Nothing adds the item without a key.
    ''' </summary>
    Public Sub Add(ByRef AppListItem As clsAppListItem, Optional ByVal Index As String = Nothing)
        ListItems.Add(AppListItem, Index)
    End Sub

    Public Sub Add(ByVal [Type] As String, ByVal Description As String, ByVal Filename As String, ByVal CLP As String, Optional ByVal Index As Integer = 0)
        Dim NewListItem As New clsAppListItem([Type], Description, Filename, CLP, Index)
        ' The key comes from the new item's Key property, so a duplicate key makes Collection.Add
        ' throw.
        ListItems.Add(NewListItem, NewListItem.Key)
        NewListItem = Nothing
    End Sub

    Public Sub Clear()
        ListItems.Clear()
    End Sub

End Class
