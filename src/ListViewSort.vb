Imports vCardOrganizer
Imports System.ComponentModel
Imports ColumnModel

''' <summary>
''' Extends a list view with column-click sorting and with hiding and re-showing columns at their
''' earlier positions. Each column's Tag is expected to hold a ColumnTag with the width and display
''' position captured by SaveColTags. Sorting, sort icons and re-insertion all find columns by that
''' stored position rather than by their live index. A click goes through SortByColumn to the shared
''' ColumnSorter, then a worker thread sets the header icons by marshalling back to the UI thread.
''' BeginUpdateColumnVisible and EndUpdateColumnVisible must be called as a pair.
''' </summary>
Public Class ListViewSort

    ''' <summary>
    ''' Set as ListViewItemSorter in the constructor, so Sort uses the currentCol and sort values
    ''' that SortByColumn assigns.
    ''' </summary>
    Protected theColumnSorter As New ColumnSorter()
    Private _SortOrder As System.Windows.Forms.SortOrder = System.Windows.Forms.SortOrder.None
    Private _SortColumn As Integer = -1
    ''' <summary>
    ''' Removed columns keep their ColumnTag here, and GetColAtIndex also searches this list so
    ''' hidden columns can still be found by stored position.
    ''' </summary>
    Public headersHidden As New List(Of ColumnHeader)
    ''' <summary>
    ''' Set on the first HideColumn so tags are captured only once, before any column has been
    ''' removed.
    ''' </summary>
    Private saved As Boolean = False
    ''' <summary>
    ''' Columns shown by BeginUpdateColumnVisible that EndUpdateColumnVisible hides again.
    ''' </summary>
    Protected helpHidden As New List(Of ColumnHeader)
    Protected duringBeginUpdateColumns As Boolean = False

    <Browsable(False)> _
    Public ReadOnly Property SortOrder() As SortOrder
        Get
            Return _SortOrder
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property SortColumn() As Integer
        Get
            Return _SortColumn
        End Get
    End Property

    Public Sub New()

        components = New System.ComponentModel.Container()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ' Assign the column sorter to the ListView control.
        Me.ListViewItemSorter = theColumnSorter
    End Sub

    Private Sub OnColumnClick(ByVal o As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles Me.ColumnClick
        ' The stored position, not e.Column, identifies the column, so the sort key stays the same
        ' while other columns are hidden.
        Dim clickedCol As Integer = DirectCast(MyBase.Columns(e.Column).Tag, ColumnTag).DisplayIndex
        Dim order As System.Windows.Forms.SortOrder

        ' Clicking the sorted column flips its direction; None or a different column starts
        ' Ascending.
        If clickedCol = SortColumn Then
            ' Reverse the current sort direction
            Select Case Me.SortOrder
                Case Windows.Forms.SortOrder.Ascending
                    order = Windows.Forms.SortOrder.Descending
                Case Windows.Forms.SortOrder.Descending
                    order = Windows.Forms.SortOrder.Ascending
                Case Windows.Forms.SortOrder.None
                    order = Windows.Forms.SortOrder.Ascending
            End Select
        Else
            order = Windows.Forms.SortOrder.Ascending
        End If

        Me.SortByColumn(clickedCol, order, 100)
    End Sub


    Public Sub SortByColumn(ByVal columnIndex As Integer, ByVal order As Windows.Forms.SortOrder, Optional ByVal imageDelay As Integer = 0)
        Me.BeginUpdate()
        ' A negative index, such as the initial -1, leaves the sort state and icons unchanged.
        If columnIndex >= 0 Then
            theColumnSorter.currentCol = columnIndex
            theColumnSorter.sort = order
            Me.Sort()

            _SortColumn = columnIndex
            _SortOrder = order

            ' The thread reads SortOrder only after it has been set above, and SetSortIcon brings
            ' the call back to the UI thread.
            Dim thr As New Threading.Thread(AddressOf threadDisplaySortExec)
            thr.Start()

        End If
        Me.EndUpdate()
    End Sub

    Private Sub threadDisplaySortExec()
        SetSortIcon(SortOrder)
    End Sub

    Delegate Sub SetSortIconCallback(ByVal order As Windows.Forms.SortOrder)

    Private Sub SetSortIcon(ByVal order As Windows.Forms.SortOrder)
        If Me.InvokeRequired Then
            Dim d As New SetSortIconCallback(AddressOf SetSortIcon)
            Me.Invoke(d, New Object() {order})
        Else
            NativeMethods.IsThemeEnabled()
            For i As Integer = 0 To MyBase.Columns.Count - 1
                ' Only the column whose stored position equals SortColumn gets an arrow; every
                ' other column has its icon cleared.
                If DirectCast(MyBase.Columns(i).Tag, ColumnTag).DisplayIndex = SortColumn Then
                    Select Case order
                        Case Windows.Forms.SortOrder.Ascending
                            NativeMethods.SetHeaderSortIcon(Me, i, Windows.Forms.SortOrder.Ascending, 3)
                        Case Windows.Forms.SortOrder.Descending
                            NativeMethods.SetHeaderSortIcon(Me, i, Windows.Forms.SortOrder.Descending, 2)
                    End Select

                Else
                    NativeMethods.SetHeaderSortIcon(Me, i, Windows.Forms.SortOrder.None, -1)
                End If
            Next
        End If
    End Sub

    Public Sub SaveColTags()
        ' Replaces any existing tags, so widths and positions become those at the moment of the
        ' call.
        For Each col As ColumnHeader In MyBase.Columns
            col.Tag = New ColumnTag(col.Width, col.DisplayIndex)
        Next
    End Sub

    Public Function GetColAtIndex(ByVal index As Integer) As ColumnHeader
        For Each col As ColumnHeader In MyBase.Columns
            If DirectCast(col.Tag, ColumnTag).DisplayIndex = index Then Return col
        Next
        ' Hidden columns are searched after visible ones; Nothing means no column has that stored
        ' position.
        For Each col As ColumnHeader In headersHidden
            If DirectCast(col.Tag, ColumnTag).DisplayIndex = index Then Return col
        Next
        Return Nothing
    End Function

    Public Sub HideColumn(ByVal col As ColumnHeader, Optional ByVal SaveWidth As Boolean = True)
        If Not saved Then
            saved = True
            SaveColTags()
        End If
        ' Hiding a column that is already hidden does nothing.
        If headersHidden.IndexOf(col) = -1 Then
            Me.headersHidden.Add(col)
            ' False keeps the width stored earlier, which ShowColumn relies on when it hides
            ' columns again after re-inserting them.
            If SaveWidth Then DirectCast(col.Tag, ColumnTag).Width = col.Width
            Me.Columns.Remove(col)
        End If
    End Sub


    Protected Function ExtractMinTag(ByVal headersHidden As List(Of ColumnHeader)) As ColumnHeader
        ' The list must not be empty because element 0 is read first; on a tie the earliest entry
        ' wins.
        Dim minClh As ColumnHeader = headersHidden(0)
        For Each clh As ColumnHeader In headersHidden
            If DirectCast(clh.Tag, ColumnTag).DisplayIndex < DirectCast(minClh.Tag, ColumnTag).DisplayIndex Then
                minClh = clh
            End If
        Next clh
        headersHidden.Remove(minClh)
        Return minClh
    End Function

    Public Sub ShowColumn(ByVal col As ColumnHeader)
        If Me.headersHidden.IndexOf(col) = -1 Then Exit Sub
        Dim ExtractedClhs As New List(Of ColumnHeader)
        Me.BeginUpdate()
        ' Re-inserting in ascending stored position keeps each Insert index in range. With columns
        ' 1 and 3 hidden, 1 goes back first, so 3 then lands after it.
        While headersHidden.Count > 0
            Dim minClh As ColumnHeader = ExtractMinTag(headersHidden)
            Me.Columns.Insert(DirectCast(minClh.Tag, ColumnTag).DisplayIndex, minClh)
            ExtractedClhs.Add(minClh)
        End While

        ' Every re-inserted column except col is hidden again, leaving only col visible.
        While ExtractedClhs.Count > 0
            If ExtractedClhs(0) IsNot col Then
                HideColumn(ExtractedClhs(0), False)
            End If
            ExtractedClhs.Remove(ExtractedClhs(0))
        End While

        ' Restores the width stored when col was hidden.
        If col.Tag IsNot Nothing Then col.Width = DirectCast(col.Tag, ColumnTag).Width
        Me.EndUpdate()
    End Sub

    Delegate Sub BeginUpdateColumnVisibleCallback()

    Public Sub BeginUpdateColumnVisible()
        If Me.InvokeRequired Then
            Dim d As New BeginUpdateColumnVisibleCallback(AddressOf BeginUpdateColumnVisible)
            Me.Invoke(d, Nothing)
        Else
            ' Columns return in ascending stored position, as in ShowColumn, and are remembered
            ' for the matching End call.
            Me.duringBeginUpdateColumns = True
            While headersHidden.Count > 0
                Dim minClh As ColumnHeader = ExtractMinTag(headersHidden)
                Me.Columns.Insert(DirectCast(minClh.Tag, ColumnTag).DisplayIndex, minClh)
                helpHidden.Add(minClh)
            End While
        End If
    End Sub

    Delegate Sub EndUpdateColumnVisibleCallback()

    Public Sub EndUpdateColumnVisible()
        If Me.InvokeRequired Then
            Dim d As New EndUpdateColumnVisibleCallback(AddressOf EndUpdateColumnVisible)
            Me.Invoke(d, Nothing)
        Else
            ' Hidden again without overwriting their stored widths.
            While helpHidden.Count > 0
                HideColumn(helpHidden(0), False)
                helpHidden.Remove(helpHidden(0))
            End While
            Me.duringBeginUpdateColumns = False
        End If
    End Sub

End Class

Namespace Global.ColumnModel

''' <summary>
''' Snapshot of a column's width and display position, kept in its Tag.
''' </summary>
Friend Class ColumnTag
    Public Width As Integer
    Public DisplayIndex As Integer
    Public Sub New(ByVal columnWidth As Integer, ByVal columnIndex As Integer)
        Width = columnWidth
        DisplayIndex = columnIndex
    End Sub
End Class

End Namespace
