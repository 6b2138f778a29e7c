' Handles the main window's work-folder side. It loads every matching file in the work folder into
' the list view and keeps that list in step with the disk through a file-system watcher. It also
' moves files in and out by drag and drop or the clipboard, and splits multi-card files into one
' file per card. Load restores the options and window settings, makes sure the work folder and the
' new-card template exist, and then posts RefreshData, which starts a thread running
' ThreadRefreshData. That method turns watcher events off while it clears and refills the list,
' then turns them back on, so the watcher handlers do not add or remove rows during a full
' rebuild. Menu handlers copy their check state into Options, which is saved together with the
' window positions when the form closes.
Imports System.IO
Imports System.Threading
Imports vCardOrganizer.vCardDAL

Partial Public Class frmMain
    Inherits Form

    Private frmSettings As frmSettings
    ''' <summary>
    ''' SplitSelectedItemsCallback lets SplitSelectedItems call itself again through Me.Invoke when
    ''' it is entered from another thread.
    ''' </summary>
    Private Delegate Sub SplitSelectedItemsCallback()
    Private Delegate Sub LockListViewCallback()
    Private Delegate Sub SetTextCallback()
    Private Delegate Sub SetStatusBarCallback(ByVal Text As String)

    ''' <summary>
    ''' Each pass takes the first selected item and deselects it at the end, so the loop stops once
    ''' the selection is empty. Items holding one card or none are only deselected.
    ''' </summary>
    Private Sub SplitSelectedItems()

        ' From a worker thread, the same method runs synchronously on the UI thread and this call
        ' returns when it finishes, so the list view and status bar are only touched from the UI
        ' thread.
        If (Me.InvokeRequired) Then
            Dim d As New SplitSelectedItemsCallback(AddressOf SplitSelectedItems)
            Me.Invoke(d, Nothing)
        Else
            ' Despite its name, this flag does not prompt the user. It becomes True the first time
            ' a file with more than 15 cards is met and marks that the watcher is off and the list
            ' is hidden. Both are restored only after the whole selection has been processed.
            Dim AskOnceToSplit As Boolean = False
            Dim item As vCardDAL.vCardStream
            SetStatusText(My.Resources.StringLiterals.frmMain_SplittingFiles)

            While (lvwView.SelectedItems.Count <> 0)
                item = CType(lvwView.SelectedItems(0).Tag, vCardDAL.vCardStream)

                If (item.vCardCollection.Count > 1) Then
                    ' Example: the first file with 16 cards trips this branch, and later large
                    ' files skip it because the watcher is already off. If only files with 2 to 15
                    ' cards are selected, the watcher stays on and picks up each new file as it is
                    ' written.
                    If (item.vCardCollection.Count > 15) AndAlso (Not AskOnceToSplit) Then
                        AskOnceToSplit = True
                        GetFileWatcher().EnableRaisingEvents = False
                        HideListViewWithSnapshot()
                    End If

                    ' Each card's file name is its formatted name, else its structured name, else
                    ' the source file's name plus the zero-based card index, e.g. "Friends - 0".
                    For vCardIndex As Integer = 0 To item.vCardCollection.Count - 1
                        Dim FileName As String = item.vCardCollection(vCardIndex).GetFN

                        If (FileName = "") Then
                            FileName = item.vCardCollection(vCardIndex).GetN
                        End If

                        If (FileName = "") Then
                            FileName = Path.GetFileNameWithoutExtension(item.FileInfo.FullName) & " - " & CStr(vCardIndex)
                        End If

                        ' Removes path separators, pipe, asterisk, quote, colon, question mark, angle
                        ' brackets and several control characters so the card's name can be used as
                        ' a file name.
                        FileName = FileName.Replace(":", "").Replace("?", "").Replace("<", "").Replace(">", "").Replace("\", "").Replace(vbTab, "").Replace(vbNewLine, "").Replace("/", "").Replace("|", "").Replace("*", "").Replace(Chr(&H22), "").Replace(Chr(&H9), "").Replace(Chr(&HD), "").Replace(Chr(&HA), "").Replace(Chr(&HB), "").Replace(Chr(&HE), "")

                        ' The leading backslash lets the name be joined to the source file's
                        ' directory path by plain concatenation.
                        Dim FileNameFull As String = "\" & FileName & ".vcf"

                        ' Appends " - 1", " - 2" and so on until the name is free, so no existing
                        ' file is overwritten. If "Ann.vcf" and "Ann - 1.vcf" exist, the card goes
                        ' to "Ann - 2.vcf". Two cards with the same name in one file also get
                        ' distinct files, because the first one already exists when the second is
                        ' checked.
                        Dim Added As Integer = 0
                        While (File.Exists(item.FileInfo.Directory.FullName & FileNameFull))
                            Added = Added + 1
                            FileNameFull = "\" & FileName & " - " & CStr(Added) & ".vcf"
                        End While

                        Try
                            item.SaveAs(item.FileInfo.Directory.FullName + FileNameFull, vCardIndex)
                        Catch ex As Exception
                            ' After the message, Exit While leaves the outer selection loop rather
                            ' than this For. The remaining items stay selected, and the method
                            ' goes straight to clearing the status text and restoring the list.
                            MessageBox(ex.Message & vbNewLine & item.FileInfo.Directory.FullName + FileNameFull, "vCard Organizer", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                            Exit While
                        End Try

                        ' Shows the file name with a one-based card number and the total; card
                        ' index 2 of 5 appears as 3 and 5.
                        SetStatusText(String.Format(My.Resources.StringLiterals.frmMain_SplittingFilesError, item.FileInfo.Name, vCardIndex + 1, item.vCardCollection.Count))

                        ' With the list visible, it is repainted and messages are pumped after
                        ' every card so new rows appear. While the snapshot hides the list, only
                        ' the progress bar is redrawn.
                        If (Not AskOnceToSplit) Then
                            lvwView.Refresh()
                            Application.DoEvents()
                        Else
                            ToolStripProgressBar.Invalidate()
                            Application.DoEvents()
                        End If

                    Next vCardIndex

                End If

                lvwView.SelectedItems(0).Selected = False
            End While

            SetStatusText("")

            ' Undoes the large-file branch. ThreadRefreshData runs directly on this UI thread and
            ' rebuilds the list from disk, so files written while watcher events were off are
            ' shown. It also turns the watcher back on.
            If (AskOnceToSplit) Then
                ShowListView()
                ThreadRefreshData()
            End If
        End If
    End Sub

#Region " Menues "
    ' About.
    Private Sub AboutClick(sender As Object, e As EventArgs) Handles AboutVCardOrganizerToolStripMenuItem.Click
        Dim X As New frmAbout
        X.ShowDialog()
    End Sub

    ' Index.
    Private Sub HelpClick(sender As Object, e As EventArgs) Handles IndexToolStripMenuItem.Click
        ' Uses the help file beside the executable when it exists, otherwise opens the online
        ' documentation.
        If System.IO.File.Exists(Application.StartupPath & "\Index.chm") Then
            ProcessStart(Application.StartupPath & "\Index.chm")
        Else
            ProcessStart("http://www.vendor.example/Documentation/vCardOrganizer2/")
        End If
    End Sub

    ' Costumer support.
    Private Sub WebsiteClick(sender As Object, e As EventArgs) Handles CustomerSupportToolStripMenuItem.Click
        ProcessStart("http://www.vendor.example/contact")
    End Sub

#End Region

#Region " View Menu "
    ' View menues.
    Public Property View() As View
        Get
            Return lvwView.View
        End Get
        Set
            ' Checks exactly the menu item that matches the new view and unchecks the other three.
            ' View.Tile has no item, so setting it leaves all four unchecked.
            If Value = View.LargeIcon Then
                mnuTitles.Checked = True
            Else
                mnuTitles.Checked = False
            End If

            If Value = View.SmallIcon Then
                mnuIcons.Checked = True
            Else
                mnuIcons.Checked = False
            End If

            If Value = View.List Then
                mnuList.Checked = True
            Else
                mnuList.Checked = False
            End If

            If Value = View.Details Then
                mnuDetails.Checked = True
            Else
                mnuDetails.Checked = False
            End If
            lvwView.View = Value
        End Set
    End Property

    Private Sub ViewTitlesClick(sender As Object, e As EventArgs) Handles mnuTitles.Click
        Me.View = View.LargeIcon
    End Sub

    Private Sub ViewIconsClick(sender As Object, e As EventArgs) Handles mnuIcons.Click
        Me.View = View.SmallIcon
    End Sub

    Private Sub ViewListClick(sender As Object, e As EventArgs) Handles mnuList.Click
        Me.View = View.List
    End Sub

    Private Sub ViewDetailsClick(sender As Object, e As EventArgs) Handles mnuDetails.Click
        Me.View = View.Details
    End Sub

    ''' <summary>
    ''' Each toggle flips its menu check and copies the result into Options. SaveOptions writes
    ''' Options to disk when the form closes.
    ''' </summary>
    Private Sub ToggleSkypeCalls(sender As Object, e As EventArgs) Handles mnuSkype.Click
        mnuSkype.Checked = Not mnuSkype.Checked
        Options.SkypeCalls = mnuSkype.Checked
    End Sub


    Private Sub ToggleImagePreview(sender As Object, e As EventArgs) Handles mnuImagePreview.Click
        mnuImagePreview.Checked = Not mnuImagePreview.Checked
        Options.ImagePreview = mnuImagePreview.Checked
        ' Whichever zoom item is checked decides the zoom. If both are checked, zoom100 wins
        ' because it is assigned last; if neither is checked, the previous zoom stays.
        If zoom50.Checked Then
            Options.ImagePreviewZoom = 0.5
        End If
        If zoom100.Checked Then
            Options.ImagePreviewZoom = 1
        End If

        If Options.ImagePreview Then
            frmImagePreview.Show()
            ' A newly shown preview is filled from the current selection at once instead of
            ' waiting for the next selection change.
            If lvwView.SelectedItems.Count > 0 Then
                ShowSelectedImagePreview(Me, Nothing)
            End If
        Else
            frmImagePreview.Hide()
        End If

    End Sub

    Private Sub TogglePreviewOnTop(sender As Object, e As EventArgs) Handles mnuPreviewOnTop.Click
        mnuPreviewOnTop.Checked = Not mnuPreviewOnTop.Checked
        Options.ImagePreviewTopMost = mnuPreviewOnTop.Checked
        frmImagePreview.TopMost = Options.ImagePreviewTopMost
    End Sub

    Private Sub ToggleDirections(sender As Object, e As EventArgs) Handles mnuDirections.Click
        mnuDirections.Checked = Not mnuDirections.Checked
        Options.GetDirections = mnuDirections.Checked
    End Sub

    Private Sub ToggleUpdateRev(sender As Object, e As EventArgs) Handles mnuUpdateREV.Click
        mnuUpdateREV.Checked = Not mnuUpdateREV.Checked
        Options.UpdateREV = mnuUpdateREV.Checked
    End Sub

#End Region

#Region " Drag and Drop "
    ' Drag & Drop
    Private Sub FileDragEnter(sender As Object, e As DragEventArgs) Handles lvwView.DragEnter
        ' The effect is set to Copy only for file-drop data; for any other data it is left
        ' unchanged.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then ' Make sure we're dragging files over
            e.Effect = DragDropEffects.Copy ' Allow files to be copied
        End If
    End Sub

    Private Sub FileDragOver(sender As Object, e As DragEventArgs) Handles lvwView.DragOver
        ' The same check runs on every move, because the effect is asked for again each time.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then ' Make sure we're dragging files over
            e.Effect = DragDropEffects.Copy ' Allow files to be copied
        End If
    End Sub

    Private Sub FileDragDrop(sender As Object, e As DragEventArgs) Handles lvwView.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then ' Make sure we're dropping files
            Dim myFiles As Array ' Create new array "myFiles"
            myFiles = CType(e.Data.GetData(DataFormats.FileDrop), Array) ' Fill myFiles array with files received
            ' Dropped .vcf files are copied into the work folder. When watcher events are on, the
            ' watcher then adds their rows.
            ImportDroppedFiles(myFiles)
        End If
    End Sub

    ' From ListView to external source.
    Private Sub StartFileDrag(sender As Object, e As ItemDragEventArgs) Handles lvwView.ItemDrag
        ' Gives other applications the selected files' full paths as a file drop. Allowing only
        ' Copy keeps a target from moving files out of the work folder.
        If e.Button = MouseButtons.Left Then ' Only permit left-dragging

            Dim filenames As String()
            ReDim filenames(lvwView.SelectedItems.Count - 1)
            For i As Integer = 0 To lvwView.SelectedItems.Count - 1
                filenames(i) = CType(lvwView.SelectedItems(i).Tag, vCardDAL.vCardStream).FileInfo.FullName
            Next

            Dim filedata As New DataObject
            filedata.SetData(DataFormats.FileDrop, True, filenames)
            DoDragDrop(filedata, DragDropEffects.Copy) ' Allow files to only be copied from listview and not deleted

        End If

    End Sub
#End Region

    ' Clipboard functions.
    Private Sub PasteFiles(sender As Object, e As EventArgs) Handles ToolStripMenuItem9.Click, mnuPaste.Click
        ' Only file lists are taken from the clipboard; other clipboard formats are ignored.
        If (Clipboard.GetDataObject().GetDataPresent(DataFormats.FileDrop)) Then
            Dim dropInfo As Array = CType(Clipboard.GetDataObject().GetData(DataFormats.FileDrop), Array)
            ImportDroppedFiles(dropInfo)
        End If
    End Sub

    ''' <summary>
    ''' KeepDrop is the copy flag of Clipboard.SetDataObject: True keeps the file list on the
    ''' clipboard after the application exits. An empty selection leaves the clipboard untouched.
    ''' </summary>
    Private Sub CopySelectedToClipboard(Optional ByVal KeepDrop As Boolean = True)
        If (lvwView.SelectedItems.Count <> 0) Then
            Dim filenames As String()
            ReDim filenames(lvwView.SelectedItems.Count - 1)
            For i As Integer = 0 To lvwView.SelectedItems.Count - 1
                filenames(i) = CType(lvwView.SelectedItems(i).Tag, vCardDAL.vCardStream).FileInfo.FullName
            Next

            Dim dataObj As New DataObject
            dataObj.SetData(DataFormats.FileDrop, True, filenames)
            Clipboard.SetDataObject(dataObj, KeepDrop)
        End If
    End Sub

    Private Sub MainFormClosing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.FormClosing
        ' Closing is refused while any child form is open. If the first child is a Form, it is
        ' restored from minimized and activated so the user sees what blocks the close.
        If (ChildForms.Count > 0) Then
            MessageBox(My.Resources.StringLiterals.frmMain_ClosingError, "Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            e.Cancel = True
            If (TypeOf (ChildForms(0)) Is Form) Then
                With CType(ChildForms(0), Form)
                    If .WindowState = FormWindowState.Minimized Then
                        .WindowState = FormWindowState.Normal
                    End If
                    .Activate()
                End With
            End If
        Else
            ' Saving current window props to disc.
            Options.SetWindowProps(Me)
            ' The window and preview positions are recorded into Options before SaveOptions writes
            ' them.
            Options.SetImagePreviewProps(frmImagePreview)
            Options.SaveOptions(Me)

            ' RefreshData creates _loadThread as a background thread, so it does not keep the
            ' process alive. Clearing the field only drops the reference.
            _loadThread = Nothing
            _backgroundThread = Nothing

            _settingsForm.Close()
            frmFind.Close()
            frmFindDuplicates.Close()
            GetFindDuplicatesPlusForm().Close()
            frmRenameFormattedName.Close()
            frmFlatField.Close()
        End If
    End Sub

#Region " Main procedures "

    Private Sub MainFormLoad(sender As Object, e As EventArgs) Handles MyBase.Load
        Try


            ' Saving default listview backcolor, since some options change it.
            _accentColor = lvwView.BackColor

            ' Links each fileCol item to the list view column at the same index through its Tag.
            FileCol0.Tag = lvwView.Columns(0)
            fileCol1.Tag = lvwView.Columns(1)
            fileCol2.Tag = lvwView.Columns(2)
            fileCol3.Tag = lvwView.Columns(3)
            fileCol4.Tag = lvwView.Columns(4)
            fileCol5.Tag = lvwView.Columns(5)
            fileCol6.Tag = lvwView.Columns(6)
            fileCol7.Tag = lvwView.Columns(7)

            ' Hiding unimportant file columns.
            lvwView.HideColumn(lvwView.Columns(3), True)
            lvwView.HideColumn(lvwView.Columns(3), True)
            lvwView.HideColumn(lvwView.Columns(3), True)
            lvwView.HideColumn(lvwView.Columns(3), True)

            ' Reading window props form disc.
            Options.GetWindowProps(Me)
            Options.GetImagePreviewProps(frmImagePreview)

            ' Verifying workFolder.
            If Not Options.workFolder.Exists Then
                ' Template .vcf files from the folder beside the executable are copied only when
                ' the work folder is first created, and a file with the same name is not replaced.
                ' Refresh is needed because DirectoryInfo caches Exists.
                Options.workFolder.Create()
                For Each TemplateFileInfo As FileInfo In New DirectoryInfo(System.IO.Path.Combine(Application.StartupPath, "01 vCardOrganizer_a_Outlook_visual_para_tus_Tarjetas_de_Contacto")).GetFiles("*.vcf")
                    If Not System.IO.File.Exists(System.IO.Path.Combine(Options.workFolder.FullName, TemplateFileInfo.Name)) Then
                        TemplateFileInfo.CopyTo(System.IO.Path.Combine(Options.workFolder.FullName, TemplateFileInfo.Name))
                    End If
                Next TemplateFileInfo
                Options.workFolder.Refresh()
            End If

            ' Verifying newtemplate file.
            If Not Options.newtemplate.Exists Then
                ' When the template is missing, writes a minimal version 3.0 card with an empty
                ' name and a fixed REV, using the same encoding as vCardStream. The closing text
                ' follows END:VCARD, outside the card. Refresh updates the cached Exists.
                Dim sw = New StreamWriter(Options.newtemplate.FullName, False, vCardOrganizer.vCardDAL.vCardStream.Encoding)
                sw.WriteLine("BEGIN:VCARD")
                sw.WriteLine("VERSION:3.0")
                sw.WriteLine("N;CHARSET=unicode:;;;;")
                sw.WriteLine("REV:20110101T010101Z")
                sw.WriteLine("END:VCARD")
                sw.WriteLine("")
                sw.WriteLine("Means 1 empty vcard.")
                sw.Close()
                Options.newtemplate.Refresh()
            End If

            ' The mnuSkype item stays hidden unless SkypePath is non-empty.
            If SkypePath <> "" Then
                mnuSkype.Visible = True
                mnuSkype.Checked = Options.SkypeCalls
            End If

            mnuDirections.Checked = Options.GetDirections
            mnuUpdateREV.Checked = Options.UpdateREV
            mnuImagePreview.Checked = Options.ImagePreview

            ' Any stored zoom other than exactly 0.5 checks the 100 percent item; a stored 0.75
            ' shows as 100.
            If Options.ImagePreviewZoom = 0.5 Then
                zoom50.Checked = True
                zoom100.Checked = False
            Else
                zoom50.Checked = False
                zoom100.Checked = True
            End If
            mnuPreviewOnTop.Checked = Options.ImagePreviewTopMost
            frmImagePreview.TopMost = Options.ImagePreviewTopMost

            vItem.UTF8ByDefaultOnVersion3 = Options.UTF8ByDefaultOnVersion3

            GetSmallImageList().Images.Add(SystemIcons.Error)
            GetLargeImageList().Images.Add(SystemIcons.Error)

            ' The watcher gets its path here, but its events are turned on only by
            ' ThreadRefreshData after the first load.
            GetFileWatcher().Path = Options.workFolder.FullName

            ' Started once Load has returned: under Mono, Load runs while the window is still being
            ' created, and until then InvokeRequired is False on the loading thread.
            BeginInvoke(New MethodInvoker(AddressOf RefreshData))
        Catch ex As Exception
            ' Any failure during Load is shown and the form still opens, with the steps after the
            ' failure skipped.
            MessageBox(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.None)
        End Try

    End Sub

    ' Watchers.
    Private Sub WorkFolderChanged(sender As Object, e As FileSystemEventArgs) Handles fleSysWatcher.Changed, fleSysWatcher.Created, fleSysWatcher.Deleted
        ' For created or changed files, waits until two size readings taken 500 ms apart agree, so
        ' a file still being written is not read half done. If the file cannot be read, for
        ' example because it has already gone, the event is dropped. The wait sleeps on whichever
        ' thread raised the event.
        If (e.ChangeType <> WatcherChangeTypes.Deleted) Then
            Try
                Dim lastLength = (New System.IO.FileInfo(e.FullPath)).Length
                Dim fileLength = lastLength
                Do
                    lastLength = fileLength
                    Thread.Sleep(500)
                    fileLength = (New System.IO.FileInfo(e.FullPath)).Length
                Loop While (fileLength <> lastLength)
            Catch ex As Exception
                Exit Sub
            End Try
        End If

        ' Every event is handled as remove then add back what is on disk, whatever order the events
        ' come in: a Changed before its Created, or the Deleted of a name that was only renamed in
        ' case, still leaves one row. Items are keyed by the upper-cased file name without its
        ' extension.
        lvwView.RemoveItem(System.IO.Path.GetFileNameWithoutExtension(e.Name.ToUpper))

        ' The row is added back only when the file still exists and matches the current Filter.
        ' Paths are compared case-insensitively by upper-casing both. A deleted file, or one
        ' outside the filter, stays removed.
        For Each infoLoop As FileInfo In Options.workFolder.GetFiles(Filter)
            If infoLoop.FullName.ToUpper = e.FullPath.ToUpper Then
                Dim newItem As New vCardDAL.vCardStream(infoLoop.FullName)
                lvwView.AddItem(newItem)
            End If
        Next
    End Sub

    ' Renaming files.
    Private Sub WorkFolderRenamed(sender As Object, e As RenamedEventArgs) Handles fleSysWatcher.Renamed

        Try
            ' Waits for the new file's size to settle. If that file cannot be read, the handler
            ' exits before the old row is removed, so the old row stays.
            Dim lastLength = (New System.IO.FileInfo(e.FullPath)).Length
            Dim fileLength = lastLength
            Do
                lastLength = fileLength
                Thread.Sleep(500)
                fileLength = (New System.IO.FileInfo(e.FullPath)).Length
            Loop While (fileLength <> lastLength)
        Catch ex As Exception
            Exit Sub
        End Try

        ' The row under the old name is dropped and the new name is added only if it matches
        ' Filter, so renaming a file outside the filter removes it from the list.
        lvwView.RemoveItem(System.IO.Path.GetFileNameWithoutExtension(e.OldName.ToUpper))
        For Each infoLoop As FileInfo In Options.workFolder.GetFiles(Filter)
            If infoLoop.FullName.ToUpper = e.FullPath.ToUpper Then
                Dim newItem As New vCardDAL.vCardStream(infoLoop.FullName)
                lvwView.AddItem(newItem)
            End If
        Next
    End Sub

    ' Refreshing data.
    Public Sub RefreshData()
        ' Each call starts a new thread and replaces _loadThread without waiting for an earlier
        ' one.
        _loadThread = New Thread(AddressOf ThreadRefreshData)
        _loadThread.Name = "Refresh Data"
        _loadThread.IsBackground = True
        _loadThread.Start()
    End Sub

    ''' <summary>
    ''' The text box is a file name prefix: "Sm" gives "Sm*", and empty text gives "*", which lists
    ''' every file in the folder whatever its extension.
    ''' </summary>
    Private Function Filter() As String
        If txtFilter.Text = "" Then
            Return "*"
        Else
            Return txtFilter.Text & "*"
        End If
    End Function

    Public Sub ThreadRefreshData()
        ' Does nothing when the work folder is missing. Watcher events are turned back on and the
        ' list is shown again even when loading throws, because the catch only reports the error.
        If Options.workFolder.Exists Then
            GetFileWatcher().EnableRaisingEvents = False
            Try
                SetStatusText(My.Resources.StringLiterals.frmMain_ThreadRefreshdata_ReadingCollection)
                HideListViewWithSnapshot()
                lvwView.ClearItems()

                ' Brackets the bulk add between BeginUpdateColumnVisible and
                ' EndUpdateColumnVisible, so the column visibility changes for every item are
                ' applied together.
                lvwView.BeginUpdateColumnVisible()

                For Each infoLoop As FileInfo In Options.workFolder.GetFiles(Filter)
                    Dim newItem As New vCardDAL.vCardStream(infoLoop.FullName)
                    lvwView.AddItem(newItem)
                Next

                lvwView.EndUpdateColumnVisible()


            Catch ex As Exception
                MessageBox(ex.Message, "vCard Organizer", MessageBoxButtons.OK, MessageBoxIcon.None)
            End Try

            GetFileWatcher().EnableRaisingEvents = True

            ShowListView()
            SetStatusText("")
        End If

    End Sub

    ' Copying dropped or pasted files into the work folder.
    Private Sub ImportDroppedFiles(ByVal files As Array)
        ' Entries that are not strings are skipped, and any extension other than .vcf, compared
        ' case-insensitively, gets a warning. A new name is copied straight in. An existing name
        ' asks before overwriting, unless the dropped file is itself the copy in the work folder,
        ' which is left alone without asking.
        If files IsNot Nothing Then
            For Each fileObject As Object In files
                If TypeOf fileObject Is String Then
                    Dim droppedFile As New FileInfo(CStr(fileObject))
                    If droppedFile.Extension.ToUpper <> ".VCF" Then
                        MessageBox("The file {0} is not a vCard file.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, droppedFile.FullName)
                    Else
                        If Not File.Exists(Options.workFolder.FullName & "\" & droppedFile.Name) Then
                            Try
                                File.Copy(droppedFile.FullName, Options.workFolder.FullName & "\" & droppedFile.Name)
                            Catch ex As Exception
                                MessageBox(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                            End Try
                        ElseIf droppedFile.FullName <> Path.Combine(Options.workFolder.FullName, droppedFile.Name) AndAlso MessageBox("The file {0} already exists. Do you want to replace it?", "Confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question, Options.workFolder.FullName & "\" & droppedFile.Name) = DialogResult.Yes Then
                            Try
                                File.Copy(droppedFile.FullName, Options.workFolder.FullName & "\" & droppedFile.Name, True)
                            Catch ex As Exception
                                MessageBox(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                            End Try
                        End If
                    End If
                End If
            Next
        End If
    End Sub

#End Region

End Class
