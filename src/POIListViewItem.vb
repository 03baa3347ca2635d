''' <summary>
''' A row of the POI list: the main window fills the list with these, so that a drop target
''' (LastDragDropListViewTarget) can be any of its items.
''' </summary>
Public Class POIListViewItem
    Inherits ListViewItem

    Public Sub New(ByVal Text As String)
        MyBase.New(Text)
    End Sub

End Class
