' Holds the main window's control fields, its worker-thread and settings references, colour
' fields, a shared list of child forms, a GDI block-copy import and the disposal override. Because
' the class is Partial and marked DesignerGenerated, these members merge with the rest of frmMain
' at compile time. Each WithEvents field can be bound to handlers through Handles clauses.
' Controls on the form belong to the UI thread that created them, so code run on the two Thread
' fields must marshal back to that thread before touching any of them. Dispose tears down the
' component container before the base Form releases its window.
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.IO

Imports Microsoft.Win32
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.ControlChars

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control below is declared WithEvents, so assigning a new object to one of these fields
    ''' unhooks Handles-bound handlers from the old object and hooks them to the new one; setting a
    ''' field to Nothing leaves its handlers detached.
    ''' </summary>
    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PageSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZzToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MergeToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTitles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuIcons As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDetails As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChooseDetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDirections As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSkype As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindAVCardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindDuplicatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddFormattedNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddPhonePrefixToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BackupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestoreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustomerSupportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutVCardOrganizerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripBrowse As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripFind As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtFilter As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents staBar As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents LargeImageList As System.Windows.Forms.ImageList
    Friend WithEvents SmallImageList As System.Windows.Forms.ImageList
    ''' <summary>
    ''' FileSystemWatcher raises its events on a thread-pool thread unless its SynchronizingObject
    ''' is set, so handlers that update lvwView or the status bar depend on that property pointing
    ''' at the form.
    ''' </summary>
    Friend WithEvents fleSysWatcher As System.IO.FileSystemWatcher
    Friend WithEvents lvwView As ListViewPlus
    Friend WithEvents FileName As System.Windows.Forms.ColumnHeader
    Friend WithEvents N As System.Windows.Forms.ColumnHeader
    Friend WithEvents PHONE As System.Windows.Forms.ColumnHeader
    Friend WithEvents EMAIL As System.Windows.Forms.ColumnHeader
    Friend WithEvents picView As System.Windows.Forms.PictureBox
    Friend WithEvents BrowseFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripFilter As System.Windows.Forms.ToolStripButton
    Friend WithEvents ListViewContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Eight items, FileCol0 and fileCol1 through fileCol7, are declared here alongside the eight
    ''' ColumnHeader fields; nothing in these declarations ties an item to a particular column.
    ''' </summary>
    Friend WithEvents FileCol0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents fileCol1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents fileCol2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents fileCol3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PHONEPREF As System.Windows.Forms.ColumnHeader
    Friend WithEvents PHONEWORK As System.Windows.Forms.ColumnHeader
    Friend WithEvents PHONEHOME As System.Windows.Forms.ColumnHeader
    Friend WithEvents PHONECELL As System.Windows.Forms.ColumnHeader
    Friend WithEvents fileCol4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents fileCol5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents fileCol6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents fileCol7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUpdateREV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuImagePreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPreviewOnTop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPreviewZoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents zoom100 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents zoom50 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenameFormattedNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindDuplicatesPlusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FlatFieldToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' These Thread references stay Nothing until a thread is created and assigned; holding the
    ''' object lets the form test IsAlive or Join it, and code running on either thread must use
    ''' Invoke or BeginInvoke before touching any control declared above.
    ''' </summary>
    Private _loadThread As Thread
    Private _backgroundThread As Thread
    ''' <summary>
    ''' One settings form reference per main window; it is Nothing until assigned, so any use must
    ''' check for that or create it first.
    ''' </summary>
    Private frmOptions As frmSettings

    ''' <summary>
    ''' Color is a structure, so these fields start as Color.Empty rather than Nothing until
    ''' something assigns them, and Dim at class level makes them Private.
    ''' </summary>
    Dim _accentColor As Color
    ''' <summary>
    ''' Being Shared, one list serves every frmMain instance and lives for the whole process.
    ''' ArrayList stores items as Object and does no locking of its own, so readers must cast what
    ''' they take out, and any use from the worker threads needs outside synchronization.
    ''' </summary>
    Public Shared ChildForms As New ArrayList
    Dim _filterHighlightColor As Color
    Dim _gridColor As Color

    ''' <summary>
    ''' Imports the GDI BitBlt function, which copies a block of pixels nWidth by nHeight from the
    ''' source device context at (nXSrc, nYSrc) to the destination at (nXDest, nYDest), combining
    ''' them by the raster operation in dwRop. Both IntPtr handles must be live device contexts, for
    ''' example from Graphics.GetHdc, and must be released afterwards.
    ''' </summary>
    Private Declare Function BitBlt Lib "gdi32.dll" _
        (ByVal hdcDest As IntPtr,
            ByVal nXDest As Integer, ByVal nYDest As Integer,
            ByVal nWidth As Integer, ByVal nHeight As Integer,
            ByVal hdcSource As IntPtr,
            ByVal nXSrc As Integer, ByVal nYSrc As Integer,
            ByVal dwRop As Integer) As Long

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally guarantees that the base Form still releases its window handle and child
        ' controls even if disposing the component container throws.
        Try
            ' disposing is False when the call comes from the finalizer, where other managed
            ' objects may already be finalized, so the container is disposed only on an explicit
            ' Dispose call; the Nothing check also covers a container that was never created.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            ' Passing the same flag on lets Form choose between its full managed cleanup and the
            ' finalizer-only path.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
