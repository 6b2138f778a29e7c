Imports System.IO

Partial Public Class frmMain
    Inherits Form

#Region "Form Controls"

#Region "Menu Controls"

    ''' <summary>
    ''' MainFormClosing uses this getter to close the extended duplicate finder, which the
    ''' constructor builds with this form as its owner.
    ''' </summary>
    Friend Function GetFindDuplicatesPlusForm() As frmFindDuplicatesPlus
        Return frmFindDuplicatesPlus
    End Function

#End Region

#Region "Main Controls"

    ''' <summary>
    ''' MainFormLoad adds the system error icon to this list and to the small list at startup.
    ''' </summary>
    Friend Function GetLargeImageList() As ImageList
        Return LargeImageList
    End Function

    Friend Sub SetLargeImageList(ByVal value As ImageList)
        LargeImageList = value
    End Sub

    Friend Function GetSmallImageList() As ImageList
        Return SmallImageList
    End Function

    Friend Sub SetSmallImageList(ByVal value As ImageList)
        SmallImageList = value
    End Sub

    ''' <summary>
    ''' SplitSelectedItems and ThreadRefreshData switch EnableRaisingEvents through this getter, and
    ''' MainFormLoad sets its Path to the work folder.
    ''' </summary>
    Friend Function GetFileWatcher() As FileSystemWatcher
        Return fleSysWatcher
    End Function

    ''' <summary>
    ''' The field carries Handles clauses for Changed, Created, Deleted and Renamed. Assigning a new
    ''' watcher therefore moves WorkFolderChanged and WorkFolderRenamed to it and detaches them from
    ''' the old one.
    ''' </summary>
    Friend Sub SetFileWatcher(ByVal value As FileSystemWatcher)
        fleSysWatcher = value
    End Sub

#End Region

#Region "Column Controls"

    Friend Function GetFileNameColumn() As ColumnHeader
        Return FileName
    End Function

    ''' <summary>
    ''' These column setters only replace the field reference, so lvwView.Columns itself is left
    ''' unchanged.
    ''' </summary>
    Friend Sub SetFileNameColumn(ByVal value As ColumnHeader)
        FileName = value
    End Sub

    Friend Function GetPhoneColumn() As ColumnHeader
        Return PHONE
    End Function

    Friend Sub SetPhoneColumn(ByVal value As ColumnHeader)
        PHONE = value
    End Sub

    Friend Function GetPhonePrefColumn() As ColumnHeader
        Return PHONEPREF
    End Function

    Friend Sub SetPhonePrefColumn(ByVal value As ColumnHeader)
        PHONEPREF = value
    End Sub

    Friend Function GetPhoneWorkColumn() As ColumnHeader
        Return PHONEWORK
    End Function

    Friend Sub SetPhoneWorkColumn(ByVal value As ColumnHeader)
        PHONEWORK = value
    End Sub

    Friend Function GetPhoneHomeColumn() As ColumnHeader
        Return PHONEHOME
    End Function

    Friend Sub SetPhoneHomeColumn(ByVal value As ColumnHeader)
        PHONEHOME = value
    End Sub

    Friend Function GetPhoneCellColumn() As ColumnHeader
        Return PHONECELL
    End Function

    Friend Sub SetPhoneCellColumn(ByVal value As ColumnHeader)
        PHONECELL = value
    End Sub

#End Region

#Region "Context Menu Controls"

    Friend Function GetListContextMenu() As ContextMenuStrip
        Return ListViewContextMenuStrip
    End Function

    Friend Sub SetListContextMenu(ByVal value As ContextMenuStrip)
        ListViewContextMenuStrip = value
    End Sub

#End Region

#End Region
End Class
