''' <summary>
''' A ListViewItem that also carries two vCardStreams, primary and secondary, each with its own
''' index (default 0) and vItem.
''' </summary>
Public Class myListViewItem
    Inherits ListViewItem

    Public PrimaryStream As vCardDAL.vCardStream
    Public aindex As Integer = 0
    Public aitem As vCardDAL.vItem
    Public SecondaryStream As vCardDAL.vCardStream
    Public bindex As Integer = 0
    Public bitem As vCardDAL.vItem

End Class
