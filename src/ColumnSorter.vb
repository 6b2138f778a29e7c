''' <summary>
''' Sorts ListViewItems by the column number in currentCol. Column 0 uses the item's own Text and
''' any other column uses that subitem's Text. When isInt is set the texts are converted with CInt
''' and compared as numbers; otherwise String.Compare is used. If sort is anything other than
''' Ascending, the sign of the result is flipped.
''' </summary>
Public Class ColumnSorter
   Implements IComparer
   Public currentCol As Integer = -1
   Public isInt As Boolean = False
   Public sort As SortOrder

   Function Compare(a As Object, b As Object) As Integer Implements IComparer.Compare
      Dim ItemX As ListViewItem = CType(a, ListViewItem)
      Dim ItemY As ListViewItem = CType(b, ListViewItem)

      ' With no column chosen (-1), every pair reports equal.
      If currentCol = -1 Then
         Return 0
      ElseIf isInt Then
         Dim a1, b1 As Integer

         If currentCol = 0 Then
            a1 = CInt(ItemX.Text)
            b1 = CInt(ItemY.Text)
         Else
            a1 = CInt(ItemX.SubItems(currentCol).Text)
            b1 = CInt(ItemY.SubItems(currentCol).Text)
         End If

         If sort = SortOrder.Ascending Then
            ' For texts "3" and "10" this gives -7, so "3" comes first; the string path would
            ' place "10" first.
            Return a1 - b1
         Else
            Return -(a1 - b1)
         End If
      Else
         If currentCol = 0 Then
            If sort = SortOrder.Ascending Then
               Return String.Compare(ItemX.Text, ItemY.Text)
            Else
               Return -1 * (String.Compare(ItemX.Text, ItemY.Text))
            End If
         Else
            If sort = SortOrder.Ascending Then
               Return String.Compare(ItemX.SubItems(currentCol).Text, ItemY.SubItems(currentCol).Text)
            Else
               Return -1 * (String.Compare(ItemX.SubItems(currentCol).Text, ItemY.SubItems(currentCol).Text))
            End If
         End If
      End If
   End Function

End Class
