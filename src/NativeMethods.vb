Imports System.Runtime.InteropServices

Friend Class NativeMethods

    ''' <summary>
    ''' Two overloads of the same user32 entry point. This one passes lParam as a plain integer. The
    ''' next one passes a HeaderItem by reference, so the native side can fill it in (HDM_GETITEM)
    ''' or read it (HDM_SETITEM).
    ''' </summary>
    Private Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, _
                            ByVal Msg As Integer, _
                            ByVal wParam As Integer, _
                            ByVal lp As Integer) As IntPtr

    Private Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, _
                    ByVal Msg As Integer, _
                    ByVal wParam As Integer, _
                    ByRef lp As HeaderItem) As IntPtr

    ''' <summary>
    ''' The field order follows the Win32 HDITEM structure, and sequential marshaling depends on it.
    ''' Reordering or removing fields would corrupt the header messages.
    ''' </summary>
    Public Structure HeaderItem
        Public Mask As Integer
        Public Width As Integer
        Public Text As IntPtr
        Public Bitmap As IntPtr
        Public TextMax As Integer
        Public Format As Integer
        Public Param As IntPtr
        Public ImageIndex As Integer
        Public Order As Integer
        Public ItemType As Integer
        Public Filter As IntPtr
    End Structure

    Public Shared Function IsThemeEnabled() As Boolean
        Return OSFeature.Feature.GetVersionPresent(OSFeature.Themes) IsNot Nothing
    End Function

    Public Shared Function GetHeaderHandle(ByVal lview As ListView) As IntPtr
        ' &H101F is LVM_GETHEADER. It returns the header control's handle, or zero when there is
        ' none.
        Return SendMessage(lview.Handle, &H101F, 0, 0)
    End Function

    Public Shared Sub SetHeaderSortIcon(ByVal listView As ListView, ByVal columnIndex As Integer, ByVal order As SortOrder, ByVal iconIndex As Integer)
        Dim hHeader As IntPtr = GetHeaderHandle(listView)

        If hHeader.ToInt32() <> 0 Then
            Dim lvcA As New HeaderItem
            ' Mask &H4 (HDI_FORMAT) makes HDM_GETITEM fetch only the Format field, so other header
            ' settings are kept when the item is written back.
            lvcA.Mask = &H4

            Const HDM_GETITEM As Integer = &H120B
            SendMessage(hHeader, HDM_GETITEM, columnIndex, lvcA)
            ' The mask &HFFFFE1FF clears bits &H200, &H400, &H800 and &H1000 (sort down, sort up,
            ' image and bitmap-on-right). This removes any earlier indicator, so SortOrder.None
            ' ends with no arrow.
            lvcA.Format = lvcA.Format And &HFFFFE1FF

            Const HDF_SORTUP As Integer = &H400
            Const HDF_SORTDOWN As Integer = &H200
            Const LVCFMT_BITMAP_ON_RIGHT As Integer = &H1000
            Const LVCFMT_IMAGE As Integer = &H800
            If IsThemeEnabled() Then
                If order = SortOrder.Ascending Then lvcA.Format = lvcA.Format Or HDF_SORTUP
                If order = SortOrder.Descending Then lvcA.Format = lvcA.Format Or HDF_SORTDOWN
            Else
                ' Without themes, no sort arrow is drawn. Instead &H20 (HDI_IMAGE) is added so
                ' iconIndex from the header's image list shows on the right of the text.
                lvcA.Mask = lvcA.Mask Or &H20
                lvcA.Format = lvcA.Format Or LVCFMT_IMAGE Or LVCFMT_BITMAP_ON_RIGHT
                lvcA.ImageIndex = iconIndex
            End If
            Const HDM_SETITEM As Integer = &H120C
            SendMessage(hHeader, HDM_SETITEM, columnIndex, lvcA)
        End If
    End Sub

End Class
