' Holds the application's settings in shared fields and stores them as values under one per-user
' registry key. LoadOptions fills every field from the registry, using a built-in default for each
' value that is absent, and SaveOptions writes them back. GetWindowProps copies the fields onto
' the main form's bounds, view, column widths, visibility and sort, and SetWindowProps copies the
' form's current state back into the fields. GetWindowProps relies on LoadOptions having run
' first; otherwise Top is 0 rather than -1, so the form would be moved to 0 and given zero sizes.
' SkypePath is a separate lookup that reads another program's registry key.
Imports System.IO
Imports System.Xml
Imports Microsoft.Win32

<Serializable()> _
Public Class Options
  ''' <summary>
  ''' Top, Left, Width and Height load as -1 when never saved, and GetWindowProps reads -1 as "keep
  ''' the default placement".
  ''' </summary>
  Public Shared Top As Integer
  Public Shared Left As Integer
  Public Shared Width As Integer
  Public Shared Height As Integer
  Public Shared WindowState As FormWindowState
  Public Shared VcardWindowWidth As Integer
  Public Shared VcardWindowHeight As Integer
  Public Shared workFolder As DirectoryInfo
  Public Shared newtemplate As FileInfo
  Public Shared View As Windows.Forms.View
  Public Shared RegisteredTo As String
  Public Shared RegisteredKey As String
  ''' <summary>
  ''' Nine widths, since VB array bounds are inclusive. The visible list-view columns come first, in
  ''' order, followed by the hidden headers.
  ''' </summary>
  Public Shared Columns(8) As Integer
  ''' <summary>
  ''' Indexed by each column's DisplayIndex, as SetWindowProps stores it, and not by its position in
  ''' the list view.
  ''' </summary>
  Public Shared ColumnsVisible(8) As Boolean
  ''' <summary>
  ''' -1 means there is no sort to restore.
  ''' </summary>
  Public Shared ColumnSorted As Integer
  Public Shared SortOrder As Windows.Forms.SortOrder
  Public Shared SkypeCalls As Boolean
  Public Shared GetDirections As Boolean
  Public Shared UpdateREV As Boolean
  Public Shared ImagePreview As Boolean
  Public Shared ImagePreviewTop As Integer
  Public Shared ImagePreviewLeft As Integer
  Public Shared ImagePreviewTopMost As Boolean
  Public Shared ImagePreviewZoom As Double
  Public Shared UTF8ByDefaultOnVersion3 As Boolean
  Public Shared ShowUnknownParameters As Boolean
  Public Shared KeepCustomUpperCase As Boolean
  Public Shared AddNewLineToImages As Boolean
  Public Shared Custom As String

  Private Shared FontConverter As New System.Drawing.FontConverter

  Public Shared Sub LoadOptions()
    Dim key As RegistryKey
    ' CreateSubKey opens the key or creates it, so on a first run the key exists but is empty and
    ' every GetValue below returns its default.
    key = Registry.CurrentUser.CreateSubKey("Software\vCardOrganizer\Options")
    Options.Top = key.GetValue("Top", -1)
    Options.Left = key.GetValue("Left", -1)
    Options.Width = key.GetValue("Width", -1)
    Options.Height = key.GetValue("Height", -1)
    Options.VcardWindowWidth = key.GetValue("VcardWindowWidth", 556)
    Options.VcardWindowHeight = key.GetValue("VcardWindowHeight", 463)
    ' The value is stored as an integer. It is converted to text for Enum.Parse, which accepts
    ' numeric strings; the default 0 is Normal.
    Options.WindowState = [Enum].Parse(GetType(FormWindowState), key.GetValue("WindowState", 0))
    ' With no stored folder, the path becomes the Documents folder plus the assembly name, e.g.
    ' Documents\vCardOrganizer when the assembly has that name.
    If key.GetValue("WorkingFolder") Is Nothing Then
      Options.workFolder = New DirectoryInfo(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), My.Application.Info.AssemblyName))
    Else
      Options.workFolder = New DirectoryInfo(key.GetValue("WorkingFolder"))
    End If
    If key.GetValue("NewTemplate") Is Nothing Then
      Options.newtemplate = New FileInfo(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), My.Application.Info.AssemblyName & ".vcf"))
    Else
      Options.newtemplate = New FileInfo(key.GetValue("NewTemplate", Application.StartupPath & "New.vcf"))
    End If
    ' Default 1 is View.Details; the SortOrder default 1 below is Ascending.
    Options.View = [Enum].Parse(GetType(View), key.GetValue("View", 1))
    Options.RegisteredTo = key.GetValue("RegisteredTo", "")
    Options.RegisteredKey = key.GetValue("RegisteredKey", "")
    Dim i As Integer
    ' Every width not yet stored defaults to 100 pixels.
    For i = 0 To Options.Columns.Length - 1
      Options.Columns(i) = key.GetValue("Column" & i, 100)
    Next
    ' By default columns 0, 1, 2, 7 and 8 are shown and columns 3 to 6 are hidden.
    Options.ColumnsVisible(0) = CBool(key.GetValue("AltColumn0Visible", True))
    Options.ColumnsVisible(1) = CBool(key.GetValue("AltColumn1Visible", True))
    Options.ColumnsVisible(2) = CBool(key.GetValue("AltColumn2Visible", True))
    Options.ColumnsVisible(3) = CBool(key.GetValue("AltColumn3Visible", False))
    Options.ColumnsVisible(4) = CBool(key.GetValue("AltColumn4Visible", False))
    Options.ColumnsVisible(5) = CBool(key.GetValue("AltColumn5Visible", False))
    Options.ColumnsVisible(6) = CBool(key.GetValue("AltColumn6Visible", False))
    Options.ColumnsVisible(7) = CBool(key.GetValue("AltColumn7Visible", True))
    Options.ColumnsVisible(8) = CBool(key.GetValue("AltColumn8Visible", True))
    Options.ColumnSorted = key.GetValue("SortColumn", -1)
    Options.SortOrder = [Enum].Parse(GetType(SortOrder), key.GetValue("SortOrder", 1))
    Options.SkypeCalls = CBool(key.GetValue("SkypeCalls", True))
    Options.GetDirections = CBool(key.GetValue("GetDirections", True))
    Options.UpdateREV = CBool(key.GetValue("UpdateREV", False))
    Options.ImagePreview = CBool(key.GetValue("ImagePreview", False))
    Options.ImagePreviewTop = CInt(key.GetValue("ImagePreviewTop", 0))
    Options.ImagePreviewLeft = CInt(key.GetValue("ImagePreviewLeft", 0))
    Options.ImagePreviewTopMost = CBool(key.GetValue("ImagePreviewTopMost", False))
    Options.ImagePreviewZoom = CDbl(key.GetValue("ImagePreviewZoom", 1.0))
    Options.UTF8ByDefaultOnVersion3 = CBool(key.GetValue("UTF8ByDefaultOnVersion3", True))
    Options.ShowUnknownParameters = CBool(key.GetValue("ShowUnknownParameters", True))
    Options.KeepCustomUpperCase = CBool(key.GetValue("KeepCustomUpperCase", True))
    Options.AddNewLineToImages = CBool(key.GetValue("AddNewLineToImages", False))
    Options.Custom = key.GetValue("Custom", "ALIAS")
    key.Close()
  End Sub

  Private Shared Sub WriteXML(ByVal xwWriter As XmlTextWriter, ByVal sElement As String, ByVal iValue As Integer)
    xwWriter.WriteStartElement(sElement)
    xwWriter.WriteValue(iValue)
    xwWriter.WriteEndElement()
  End Sub

  Private Shared Sub WriteXML(ByVal xwWriter As XmlTextWriter, ByVal sElement As String, ByVal sValue As String)
    xwWriter.WriteStartElement(sElement)
    xwWriter.WriteString(sValue)
    xwWriter.WriteEndElement()
  End Sub

  Public Shared Sub SaveOptions(Optional ByRef frm As frmMain = Nothing)
    Dim key As RegistryKey
    key = Registry.CurrentUser.CreateSubKey("Software\vCardOrganizer\Options")
    ' Bounds are written only in the Normal state, so a maximized or minimized window leaves the
    ' last restored size in the registry.
    If Options.WindowState = FormWindowState.Normal Then
      key.SetValue("Top", Options.Top)
      key.SetValue("Left", Options.Left)
      key.SetValue("Width", Options.Width)
      key.SetValue("Height", Options.Height)
    End If
    key.SetValue("WindowState", CInt(Options.WindowState))
    key.SetValue("VcardWindowWidth", Options.VcardWindowWidth)
    key.SetValue("VcardWindowHeight", Options.VcardWindowHeight)
    ' With a form given, the working folder is not stored while the form's title ends in
    ' ".sync.vcf"; the previously stored folder stays.
    If frm Is Nothing Then
      key.SetValue("WorkingFolder", Options.workFolder.FullName)
    Else
      If Not frm.Text.EndsWith(".sync.vcf") Then key.SetValue("WorkingFolder", Options.workFolder.FullName)
    End If
    key.SetValue("RegisteredTo", Options.RegisteredTo)
    key.SetValue("RegisteredKey", Options.RegisteredKey)
    key.SetValue("NewTemplate", Options.newtemplate.FullName)
    key.SetValue("View", CInt(Options.View))
    ' Sort state is taken from the list view, not from ColumnSorted and SortOrder, and is written
    ' only when a form is passed, so a call without a form keeps the stored sort.
    If frm IsNot Nothing Then
      key.SetValue("SortColumn", frm.lvwView.SortColumn)
      key.SetValue("SortOrder", CInt(frm.lvwView.SortOrder))
    End If
    ' Booleans are stored as the strings "True" and "False"; the CBool calls in LoadOptions turn
    ' them back into Booleans.
    key.SetValue("SkypeCalls", Options.SkypeCalls)
    key.SetValue("GetDirections", Options.GetDirections)
    key.SetValue("UpdateREV", Options.UpdateREV)
    key.SetValue("ImagePreview", Options.ImagePreview)
    key.SetValue("ImagePreviewTop", Options.ImagePreviewTop)
    key.SetValue("ImagePreviewLeft", Options.ImagePreviewLeft)
    key.SetValue("ImagePreviewTopMost", Options.ImagePreviewTopMost)
    key.SetValue("ImagePreviewZoom", Options.ImagePreviewZoom)
    key.SetValue("UTF8ByDefaultOnVersion3", Options.UTF8ByDefaultOnVersion3)
    key.SetValue("ShowUnknownParameters", Options.ShowUnknownParameters)
    key.SetValue("KeepCustomUpperCase", Options.KeepCustomUpperCase)
    key.SetValue("AddNewLineToImages", Options.AddNewLineToImages)
    Dim i As Integer
    For i = 0 To Options.Columns.Length - 1
      key.SetValue("Column" & i, Options.Columns(i))
    Next
    For i = 0 To Options.ColumnsVisible.Length - 1
      key.SetValue("AltColumn" & i & "Visible", Options.ColumnsVisible(i))
    Next
    key.SetValue("Custom", Options.Custom)
    key.Close()
  End Sub

  Public Shared Sub GetWindowProps(ByRef frm As frmMain)
    ' Only a saved Top enables manual placement. Left, Width and Height are then applied one by
    ' one when each was saved, and StartPosition Manual makes the form keep these coordinates.
    If Options.Top <> -1 Then
      frm.Top = Options.Top
      If Options.Left <> -1 Then frm.Left = Options.Left
      If Options.Width <> -1 Then frm.Width = Options.Width
      If Options.Height <> -1 Then frm.Height = Options.Height
      frm.StartPosition = FormStartPosition.Manual
    End If
    frm.WindowState = Options.WindowState
    frm.View = Options.View
    Dim i As Integer
    ' Each of the nine slots is shown or hidden, and the matching Choose Details menu item is
    ' checked to match when the menu has an item at that index.
    For i = 0 To Options.ColumnsVisible.Length - 1
      If Options.ColumnsVisible(i) Then
        frm.lvwView.ShowColumn(frm.lvwView.GetColAtIndex(i))
        If i < frm.ChooseDetailsToolStripMenuItem.DropDownItems.Count Then
          DirectCast(frm.ChooseDetailsToolStripMenuItem.DropDownItems(i), ToolStripMenuItem).Checked = True
        End If
      Else
        frm.lvwView.HideColumn(frm.lvwView.GetColAtIndex(i), True)
        If i < frm.ChooseDetailsToolStripMenuItem.DropDownItems.Count Then
          DirectCast(frm.ChooseDetailsToolStripMenuItem.DropDownItems(i), ToolStripMenuItem).Checked = False
        End If
      End If
    Next
    ' Widths follow the layout SetWindowProps writes: visible columns take the first entries and
    ' hidden headers take the rest. With 6 visible columns, hidden header 0 reads Columns(6).
    For i = 0 To frm.lvwView.Columns.Count - 1
      frm.lvwView.Columns(i).Width = Options.Columns(i)
    Next
    For i = 0 To frm.lvwView.headersHidden.Count - 1
      CType(frm.lvwView.headersHidden(i).Tag, ColumnModel.ColumnTag).Width = Options.Columns(i + frm.lvwView.Columns.Count)
    Next
    ' The sort is reapplied only after columns and widths are set, and only when a sort column was
    ' saved.
    If Options.ColumnSorted > -1 Then
      frm.lvwView.SortByColumn(Options.ColumnSorted, Options.SortOrder, 100)
    End If
  End Sub

  ''' <summary>
  ''' Captures the form's state into the fields without touching the registry; SaveOptions must
  ''' follow to keep it.
  ''' </summary>
  Public Shared Sub SetWindowProps(ByRef frm As frmMain)
    Options.WindowState = frm.WindowState
    If Options.WindowState = FormWindowState.Normal Then
      Options.Top = frm.Top
      Options.Left = frm.Left
      Options.Width = frm.Width
      Options.Height = frm.Height
    End If
    Options.View = frm.View
    Options.ColumnSorted = frm.lvwView.SortColumn
    Options.SortOrder = frm.lvwView.Sorting
    Dim i As Integer
    ' Widths are stored in the same visible-then-hidden order that GetWindowProps reads, so they
    ' round-trip as long as the split between visible and hidden columns is the same.
    For i = 0 To frm.lvwView.Columns.Count - 1
      Options.Columns(i) = frm.lvwView.Columns(i).Width
      Options.ColumnsVisible(CType(frm.lvwView.Columns(i).Tag, ColumnModel.ColumnTag).DisplayIndex) = True
    Next
    For i = 0 To frm.lvwView.headersHidden.Count - 1
      Options.Columns(i + frm.lvwView.Columns.Count) = CType(frm.lvwView.headersHidden(i).Tag, ColumnModel.ColumnTag).Width
      Options.ColumnsVisible(CType(frm.lvwView.headersHidden(i).Tag, ColumnModel.ColumnTag).DisplayIndex) = False
    Next
  End Sub

  ''' <summary>
  ''' Restores only the preview window's position; zoom and topmost state are left to the caller.
  ''' </summary>
  Public Shared Sub GetImagePreviewProps(ByRef frm As Form)
    frm.Top = Options.ImagePreviewTop
    frm.Left = Options.ImagePreviewLeft
  End Sub

  Public Shared Sub SetImagePreviewProps(ByRef frm As Form)
    Options.ImagePreviewTop = frm.Top
    Options.ImagePreviewLeft = frm.Left
  End Sub

  ''' <summary>
  ''' Returns the Skype executable path from the current user's Skype registry key, or an empty
  ''' string when the key is missing, the file does not exist, or any exception occurs.
  ''' </summary>
  Public Shared Function SkypePath() As String
    Dim sPath As String = ""
    Try
      Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Skype\Phone")
      If Not key Is Nothing AndAlso File.Exists(key.GetValue("SkypePath", "")) Then sPath = key.GetValue("SkypePath", "")
    Catch ex As Exception
    End Try
    Return sPath
  End Function

End Class
