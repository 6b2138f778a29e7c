' A list of vItem objects built on CollectionBase, whose inner List does the storage behind the
' indexer and the Add, Insert, Remove, IndexOf and Contains wrappers. The protected On* hooks run
' on every insert, remove, set and validate, and throw unless the value's runtime type is exactly
' the type named by the string, so subclasses are turned away too. Move reorders by one position
' in place.
Option Explicit On

Namespace vCardDAL
Public Class vItemsCollection
    Inherits CollectionBase
    Default Public Property Item(ByVal index As Integer) As vItem
        Get
            Return CType(List(index), vItem)
        End Get
        Set(ByVal Value As vItem)
            List(index) = Value
        End Set
    End Property


    ''' <summary>
    ''' Shifts value one slot toward the chosen end only if the neighbour there reports isErasaable.
    ''' For example, up from index 2 targets index 1: removing value first and reinserting it at 1
    ''' swaps the pair. Down from 2 targets 3, and after removal the old index-3 item sits at 2, so
    ''' inserting at 3 also swaps.
    ''' </summary>
    Public Sub Move(value As vItem, Direction As MoveDirection)
        Dim f As Integer = List.IndexOf(value)
        If f <> -1 Then
            Select Case Direction
                Case MoveDirection.up
                    f = f - 1
                Case MoveDirection.down
                    f = f + 1
            End Select
            ' Moves past either end, and values not in the list, leave the list unchanged.
            If (f >= 0) And (f < Me.Count) Then
                If Me.Item(f).isErasaable Then
                    List.Remove(value)
                    List.Insert(f, value)
                End If
            End If
        End If
    End Sub

        Public Function Add(ByVal value As vItem) As Integer
            Return (List.Add(value))
        End Function

        Public Function IndexOf(ByVal value As vItem) As Integer
            Return (List.IndexOf(value))
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal value As vItem)
            List.Insert(index, value)
        End Sub

        Public Sub Remove(ByVal value As vItem)
            List.Remove(value)
        End Sub

        Public Function Contains(ByVal value As vItem) As Boolean
            Return (List.Contains(value))
        End Function

        Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
            ' Uses IsNot on Type objects, so this is an exact-type match and not an inheritance
            ' check.
            If value.GetType IsNot System.Type.GetType("vCardOrganizer.vCardDAL.vItem") Then
                Throw New ArgumentException("value must be of type vItem.", "value")
            End If
        End Sub

        Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
            If value.GetType IsNot System.Type.GetType("vCardOrganizer.vCardDAL.vItem") Then
                Throw New ArgumentException("value must be of type vItem.", "value")
            End If
        End Sub

        Protected Overrides Sub OnSet _
            (ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
            If newValue.GetType IsNot System.Type.GetType("vCardOrganizer.vCardDAL.vItem") Then
                Throw New ArgumentException("newValue must be of type vCardOrganizer.vCardDAL.vItem.", "newValue")
            End If
        End Sub

        Protected Overrides Sub OnValidate(ByVal value As Object)
            If value.GetType IsNot System.Type.GetType("vCardOrganizer.vCardDAL.vItem") Then
                Throw New ArgumentException("value must be of type vItem.")
            End If
        End Sub
    End Class
End Namespace
