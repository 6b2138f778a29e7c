' Drives the main window's card list: opening cards in child editor windows, previewing the
' embedded photo of the selected card, text search, filtering, column and zoom toggles, and a
' snapshot that stands in for the list while it is hidden. Double-click, Enter and the Open menu
' all go through ViewSelectedCard, which reuses an open frmDataView for the same file or calls
' Edit_NewvCard. Edit_NewvCard records each new editor in ChildForms and subscribes to its
' UpdateItem event, so edits flow back through OnCardUpdated into the list row and the preview.
' The snapshot, show-list and status helpers re-invoke themselves on the UI thread when called
' from another thread.
Option Strict On
Option Explicit On

Imports System
Imports System.IO
Imports vCardOrganizer.vCardDAL

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Members"


    ''' <summary>
    ''' Settings dialog built once in the constructor and handed this form as its owner.
    ''' </summary>
    Private _settingsForm As frmSettings


#End Region 'Members

#Region "Public Events"

#End Region 'Public Events

#Region "Events and EventHandlers"


    Private Sub ViewSelectedCard(sender As Object, e As EventArgs) Handles lvwView.DoubleClick

        ' Without a focused row there is nothing to open, so the handler does nothing.
        If Not lvwView.FocusedItem Is Nothing Then
            For Each actForm As frmDataView In ChildForms
                ' An editor counts as already open when its stream points at the same full file
                ' path as the row's vCardStream in Tag; that editor is restored and brought
                ' forward instead of opening a second one.
                If actForm.vCardStream.FileInfo.FullName = CType(lvwView.FocusedItem.Tag, vCardStream).FileInfo.FullName Then
                    If actForm.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                        actForm.WindowState = System.Windows.Forms.FormWindowState.Normal
                    End If
                    actForm.Activate()
                    Return
                End If
            Next actForm


            ' No open editor matched, so a new one is created for the row's stream, showing card
            ' index 0 by default.
            Dim itm As vCardStream = CType(lvwView.FocusedItem.Tag, vCardStream)
            Edit_NewvCard(itm)
        End If

    End Sub

    Private Sub ShowSelectedImagePreview(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvwView.ItemSelectionChanged


        'Anzeige des Bildes starten
        If Options.ImagePreview Then

            If lvwView.SelectedItems.Count > 0 Then
                ' With several rows selected, the last entry in SelectedItems decides which photo
                ' is shown.
                Dim itm As vCardStream = CType(lvwView.SelectedItems(lvwView.SelectedItems.Count - 1).Tag, vCardStream)
                Dim col As vCardCollection = itm.vCardCollection
                ' Only files holding exactly one card get a preview; files with zero or several
                ' cards fall through and clear it.
                If col.Count = 1 Then
                    Dim items As vItemsCollection = col.Item(0).vitems
                    Try
                        For i As Integer = 0 To items.Count - 1
                            If items.Item(i).type = Types.PHOTO Then
                                ' Photos stored by reference (URL or URI) are skipped; only inline
                                ' data is decoded through GetByteValue.
                                If items.Item(i).valuelocation <> ValueLocations.URL AndAlso items.Item(i).valuelocation <> ValueLocations.URI Then
                                    Dim imageBuffer() As Byte = items.Item(i).GetByteValue
                                    Dim ImageStream As MemoryStream = New MemoryStream(imageBuffer)


                                    If Me.frmImagePreview.Visible = False Then
                                        Me.frmImagePreview.Show()
                                        ' Showing the preview window would take focus, so focus is
                                        ' handed back to the main form.
                                        Me.Focus()
                                    End If

                                    Dim image1 As Image = Image.FromStream(ImageStream)

                                    ' At 50 percent zoom both sides are halved, for example
                                    ' 200x150 becomes 100x75; CInt rounds halves to even, so a
                                    ' width of 101 gives 50.5 and then 50.
                                    If Options.ImagePreviewZoom = 0.5 Then
                                        image1 = frmImagePreview.ResizeImage(image1, New System.Drawing.Size(CInt(image1.Width / 2), CInt(image1.Height / 2)))
                                    End If

                                    Me.frmImagePreview.ShowImage(image1)
                                    ' The first decodable inline photo wins; later PHOTO items are
                                    ' ignored.
                                    Return
                                End If
                            End If
                        Next i
                    Catch ex As Exception
                        ' Any failure while decoding, such as bytes that are not an image, clears
                        ' the preview rather than raising.
                        Me.frmImagePreview.ShowImage(Nothing)
                        Return
                    End Try
                End If

                ' Reached when the card has no inline photo or the file does not hold exactly one
                ' card.
                Me.frmImagePreview.ShowImage(Nothing)
                Return
            End If

            ' No row is selected, so the preview is cleared.
            Me.frmImagePreview.ShowImage(Nothing)

        End If

    End Sub

#End Region 'Events and EventHandlers

#Region "Interface Implementations"

#End Region 'Interface Implementations

#Region "Methods"


    Public Sub Edit_NewvCard(ByVal itm As vCardStream, Optional ByVal vCardIndex As Integer = 0)
        Dim mdiChild As frmDataView = 
    mdlMain.CreatefrmCardView(itm, vCardIndex)


        ' CreatefrmCardView can return Nothing, in which case nothing is registered or shown.
        If mdiChild Is Nothing Then
            Return
        End If

        ' Keep references to child windows. Needed when you want to
        ' activate a child window.

        ChildForms.Add(mdiChild)


        ' Edits saved in the child come back through this handler to refresh the list row and the
        ' preview.
        AddHandler mdiChild.UpdateItem, AddressOf OnCardUpdated


        mdiChild.Show()

    End Sub

    Private Sub OnCardUpdated(ByVal card As vCardStream)
        ' The preview is refreshed too, because the edit may have changed the photo; the event
        ' arguments are not used, so Nothing is passed.
        lvwView.UpdateItem(card)
        If Options.ImagePreview Then
            If lvwView.SelectedItems.Count > 0 Then
                ShowSelectedImagePreview(Me, Nothing)
            End If
        End If
    End Sub


    Private Sub OnNewButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripNew.Click
        OnEditNewTemplateClick(sender, Nothing)
    End Sub

    Private Sub OnBrowseButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripBrowse.Click
        OnOpenWorkFolderClick(sender, Nothing)
    End Sub

    Private Sub OnRefreshButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripRefresh.Click
        RefreshData()
    End Sub

    Private Sub OnFindClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripFind.Click
        ShowFindDialog()
    End Sub

    Private Sub ShowFindDialog()
        frmFind.Show()
        frmFind.Activate()
    End Sub

    Private Sub OnFindKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtFilter.KeyPress
        ' Enter in the filter box runs the filter; marking the key handled stops the text box from
        ' processing the carriage return itself.
        If CStr(e.KeyChar) = vbCr Then
            OnFilterButtonClick(sender, Nothing)
            e.Handled = True
        End If
    End Sub

    Private Sub OnFilterButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripFilter.Click

        RefreshData()

    End Sub

    Private Sub OnFindRequested(ByVal sender As Object, ByVal e As EventFind) Handles frmFind.Find

        Dim found As Boolean = False
        Dim index As Integer = 0
        ' First starts at row 0 and gives up on an empty list; Next starts one row after the
        ' focused row and gives up when no row has focus.
        Select Case e.FindType
            Case FindType.First
                If lvwView.Items.Count = 0 Then
                    Return
                End If
            Case FindType.Next
                If lvwView.FocusedItem Is Nothing Then
                    Return
                Else
                    index = lvwView.FocusedItem.Index + 1
                End If
        End Select


        ' Rows are scanned forward from index without wrapping; the selection is cleared on every
        ' pass, so a failed search leaves nothing selected.
        Do Until found
            lvwView.SelectedItems.Clear()
            If index >= lvwView.Items.Count Then
                Exit Do
            End If
            ' The search text is passed upper-cased to the card collection's FindText.
            found = CType(lvwView.Items(index).Tag, vCardStream).vCardCollection.FindText(e.Text.ToUpper)
            If found Then
                lvwView.Items(index).Selected = True
                lvwView.Items(index).Focused = True
                ' The form is activated and the list made the active control so the hit is visible
                ' and keyboard input goes to it.
                Me.Activate()
                lvwView.Items(index).EnsureVisible()
                Me.ActiveControl = lvwView
            End If
            index = index + 1
        Loop

        ' Also reached when Next starts on the last row, because index then equals Items.Count and
        ' the loop exits at once.
        If found = False Then
            mdlMain.MessageBox("Der Suchbegriff wurde nicht gefunden.", "Suchen", System.Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
        End If

    End Sub



    Private Sub OnListKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles lvwView.KeyPress
        If CStr(e.KeyChar) = vbCr Then
            ViewSelectedCard(lvwView, New System.EventArgs)
        End If
    End Sub


    Private Sub OnOpenClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        ViewSelectedCard(lvwView, New System.EventArgs)
    End Sub


    ''' <summary>
    ''' Ersetzt die ListView durch ein Abbild ihres aktuellen Inhalts und blendet sie aus
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub HideListViewWithSnapshot()

        ' Called from a non-UI thread, the method re-invokes itself synchronously on the UI thread
        ' and does nothing else on the calling thread.
        If Me.InvokeRequired Then
            ' Hier wird ein neuer Thread erzeugt und daher kann es sein, dass
            ' Windows Formen-Controls nicht direkt aufgerufen werden können.
            ' Mit Invoke können die Dinge auf Threadsicheren Wege erledigt werden.
            Dim d As New LockListViewCallback(AddressOf HideListViewWithSnapshot)
            Me.Invoke(d, New Object() {})
        Else

            ' The list is repainted in the form's background colour before capture, so the
            ' snapshot shows it in that colour.
            lvwView.BackColor = Me.BackColor
            lvwView.Refresh()

            ' When the form is minimized no snapshot is taken and the list stays visible.
            If Me.WindowState <> System.Windows.Forms.FormWindowState.Minimized Then
                Dim g As Graphics = Me.CreateGraphics
                ' Bitmap sized to the list, compatible with the form's graphics, assigned to
                ' picView so it takes the list's place on screen.
                Dim bm As New Bitmap(lvwView.Size.Width, lvwView.Size.Height, g)
                picView.Image = CType(bm, Image)
                ' Create another Graphics object from the Bitmap.
                Dim g2 As Graphics = Graphics.FromImage(picView.Image)

                ' Get the device context for the grabable image and canvas.
                Dim destDC As IntPtr = g.GetHdc
                ' The bitmap's device context receives the copy: pixels are taken from the form's
                ' surface at the list's Left and Top offset.
                Dim srcDC As IntPtr = g2.GetHdc
                ' Compose the image.

                BitBlt(srcDC, 0, 0, lvwView.Width, lvwView.Height, destDC, lvwView.Left, lvwView.Top, &HCC0020)
                ' Free resources.
                g.ReleaseHdc(destDC)
                ' Both device contexts are released before the Graphics objects are disposed.
                g2.ReleaseHdc(srcDC)
                g.Dispose()
                g2.Dispose()

                ' Hidden only after the snapshot is in picView, so the area does not flash empty.
                lvwView.Visible = False

            End If

        End If

    End Sub

    ''' <summary>
    ''' Blendet die ListView wieder ein
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowListView()
        ' Same thread marshalling as the snapshot method; the accent colour is restored before the
        ' list reappears.
        If Me.InvokeRequired Then
            ' Hier wird ein neuer Thread erzeugt und daher kann es sein, dass
            ' Windows Formen-Controls nicht direkt aufgerufen werden können.
            ' Mit Invoke können die Dinge auf Threadsicheren Wege erledigt werden.
            Dim d As New SetTextCallback(AddressOf ShowListView)
            Me.Invoke(d, New Object() {})
        Else
            lvwView.BackColor = _accentColor
            lvwView.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Setzt das Text-Statusfenster in der Statusleiste auf einen bestimmten Wert
    ''' </summary>
    ''' <param name="Text">Der Text, auf den das Feld gesetzt werden soll</param>
    ''' <remarks></remarks>
    Private Sub SetStatusText(ByVal Text As String)
        ' Invoke blocks the calling thread until the label is updated on the UI thread.
        If Me.InvokeRequired = True Then 'This is the thread that isn't UI thread.
            Dim d As New SetStatusBarCallback(AddressOf SetStatusText)
            Me.Invoke(d, New Object() {Text})
        Else
            'This is the UI thread, no problem here.
            Me.ToolStripStatusLabel.Text = Text
        End If
    End Sub


    Private Sub ToggleColumnVisibility(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileCol0.Click, fileCol1.Click, fileCol2.Click, fileCol3.Click, fileCol4.Click, fileCol5.Click, fileCol6.Click, fileCol7.Click


        ' Each column menu item carries its ColumnHeader in Tag; items without one are ignored.
        If TypeOf sender Is ToolStripMenuItem Then
            Dim actm As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            If TypeOf CType(actm, ToolStripMenuItem).Tag Is ColumnHeader Then
                ' A checked item means the column is currently shown, so clicking it hides the
                ' column, and the check mark is then inverted to match.
                If actm.Checked Then
                    lvwView.HideColumn(CType(CType(actm, ToolStripMenuItem).Tag, ColumnHeader), True)
                Else
                    lvwView.ShowColumn(CType(CType(actm, ToolStripMenuItem).Tag, ColumnHeader))
                End If
                actm.Checked = Not actm.Checked
            End If
        End If

    End Sub


    Private Sub OnZoomClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles zoom100.Click, zoom50.Click
        If TypeOf sender Is ToolStripMenuItem Then
            Dim actm As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            ' The two zoom items behave like radio buttons: exactly one is checked, and the chosen
            ' factor is stored in Options for the preview code.
            If actm Is zoom50 Then
                Options.ImagePreviewZoom = 0.5
                zoom50.Checked = True
                zoom100.Checked = False
            Else
                Options.ImagePreviewZoom = 1
                zoom50.Checked = False
                zoom100.Checked = True
            End If

            ' An open preview is redrawn at once with the new zoom.
            If Me.frmImagePreview.Visible = True Then
                'Anzeige des Bildes
                ShowSelectedImagePreview(Me, Nothing)
            End If
        End If
    End Sub

    Public Sub New()

        _settingsForm = New frmSettings(Me)

        ' The helper forms are created before InitializeComponent, and most get this form as
        ' owner.
        Me.frmFind = New frmFind()

        Me.frmImagePreview = New frmImagePreview()

        frmFindDuplicates = New frmFindDuplicates(Me)
        frmFindDuplicatesPlus = New frmFindDuplicatesPlus(Me)
        Me.frmAddFormattedName = New frmAddFormattedName(Me)
        Me.frmAddPhonePref = New frmAddPhonePref(Me)
        Me.frmRenameFormattedName = New frmRenameFormattedName(Me)
        frmFlatField = New frmFlatField(Me)
        _filterHighlightColor = System.Drawing.Color.FromArgb(255, 255, 91)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
    End Sub

    Private Sub OnFilterEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter.Enter
        ' The text box's own background is saved when it gains focus and restored on leave, while
        ' the highlight colour marks it as active.
        _gridColor = txtFilter.BackColor
        txtFilter.BackColor = _filterHighlightColor
    End Sub

    Private Sub OnFilterLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter.Leave
        txtFilter.BackColor = _gridColor
    End Sub

#End Region 'Methods

End Class
