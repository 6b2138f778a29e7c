' Menu and toolbar commands for a form that edits one card at a time out of a multi-card file:
' moving between cards, saving, deleting, exporting, printing, text editing and adding fields.
' Each command that leaves the current card follows the same order. It moves focus to the toolbar,
' asks about unsaved edits when _isDirty is set, and then either saves or discards by re-reading
' the file. After that it changes vCardIndex and calls CreateFields to rebuild the editor. Save,
' Delete and DeleteSingle compare the file's current write time with the cached FileInfo to detect
' outside changes before writing.
Imports Licensing
Imports Resources2

Partial Public Class frmDataView
    Inherits Form

    Private Sub GoToFirst()
        ' Moving focus to the toolbar raises Leave and Validating on the focused field before
        ' _isDirty is read.
        FormToolStrip.Select()

        If _isDirty Then
            If MessageBox(StringLookup.GetString(-864545069 Xor -864535165), StringLookup.GetString((-522896362 >> 4) Xor -32671573), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ' A failed or refused save leaves the form on the current card with its edits
                ' intact.
                If Not Save() Then Exit Sub
            Else
                ' Declining discards the edits by re-reading the file. Fields are not rebuilt here
                ' because CreateFields runs just below.
                ReloadStream(False)
            End If
        End If
        vCardIndex = 0
        CreateFields()
    End Sub

    Private Sub PreviousMenuClick(sender As Object, e As EventArgs) Handles mnuGoToPrev.Click
        GoToPrevious()
    End Sub

    Private Sub PreviousButtonClick(sender As Object, e As EventArgs) Handles ToolStripButtonPrev.Click
        GoToPrevious()
    End Sub

    Private Sub GoToPrevious()
        FormToolStrip.Select()

        If _isDirty Then
            If MessageBox(StringLookup.GetString(1217126161 Xor 1217131585), StringLookup.GetString(202091893 Xor 202081823), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                If Not Save() Then Exit Sub
            Else
                ' Same save-or-discard step as in GoToFirst. The index is then decremented without
                ' a range check here.
                ReloadStream(False)
            End If
        End If
        vCardIndex -= 1
        CreateFields()
    End Sub

    Private Sub NextMenuClick(sender As Object, e As EventArgs) Handles mnuGoToNext.Click
        GoToNext()
    End Sub

    Private Sub NextButtonClick(sender As Object, e As EventArgs) Handles ToolStripButtonNext.Click
        GoToNext()
    End Sub

    Private Sub GoToNext()
        FormToolStrip.Select()

        If _isDirty Then
            If MessageBox(StringLookup.GetString(237505664 Xor 237512656), StringLookup.GetString((-1761967007 - -1051768758) Xor -710207619), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                If Not Save() Then Exit Sub
            Else
                ' Discards unsaved edits by re-reading the file. CreateFields runs afterwards, so
                ' fields are not rebuilt here.
                ReloadStream(False)
            End If
        End If
        vCardIndex += 1
        CreateFields()
    End Sub

    Private Sub LastMenuClick(sender As Object, e As EventArgs) Handles mnuGoToLast.Click
        GoToLast()
    End Sub

    Private Sub LastButtonClick(sender As Object, e As EventArgs) Handles ToolStripButtonLast.Click
        GoToLast()
    End Sub

    Private Sub GoToLast()
        FormToolStrip.Select()

        If _isDirty Then
            If MessageBox(StringLookup.GetString((729830885 + -635349031) Xor 94471918), StringLookup.GetString(2056047646 Xor 2056054644), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                If Not Save() Then Exit Sub
            Else
                ReloadStream(False)
            End If
        End If
        ' The last card is at Count - 1. With 5 cards the index becomes 4.
        vCardIndex = vCardStream.vCardCollection.Count - 1
        CreateFields()
    End Sub

    Private Sub ExitMenuClick(sender As Object, e As EventArgs) Handles ToolStripButtonExit.Click
        Me.Close()
    End Sub

    Private Sub ToolStripButtonDelete_Click(sender As Object, e As EventArgs) Handles ToolStripButtonDelete.Click
        ' Delete removes the whole file, so the form only closes when that succeeds.
        If Delete() Then Me.Close()
    End Sub

    Public Function Save() As Boolean
        FormToolStrip.Select()

        ' Unregistered copies get a message and False, so callers treat the save as failed and
        ' stop.
        If Not LicenseValidator.IsRegistered() Then
            MessageBox(StringLookup.GetString((-1761967007 - -1051768758) Xor -710207639), StringLookup.GetString((1602189033 + -716525198) Xor 885663679), MessageBoxButtons.OK, MessageBoxIcon.None)
            Return False
        End If

        ' A title equal to this looked-up value marks a document that has never been saved. The
        ' user names it, and the file goes into the work folder as name.vcf.
        If Text = GetStrValue(StringLookup.GetString((1389371503 - 67451077) Xor 1321913400)) Then
            Dim fileName As String = InputBox(GetStrValue(StringLookup.GetString(-674966637 Xor -674957253)), , vCardStream.GetFN)
            ' An empty name, or declining to overwrite, returns False without writing, so callers
            ' stop and _isDirty stays set.
            If fileName <> "" Then
                vCardStream.FileInfo = New IO.FileInfo(Options.workFolder.FullName & "\" & fileName & ".vcf")
                If vCardStream.FileInfo.Exists Then
                    If MessageBox(StringLookup.GetString(1750220150 Xor 1750210212), StringLookup.GetString(1482402416 Xor 1482391834), MessageBoxButtons.YesNo, MessageBoxIcon.Warning, vCardStream.FileInfo.Name) = DialogResult.No Then
                        Return False
                    End If
                End If
            Else
                Return False
            End If
        Else
            ' The file is gone from disk. Answering No returns True without writing, so a caller
            ' such as GoToNext continues as if the save succeeded.
            If Not IO.File.Exists(vCardStream.FileInfo.FullName) Then
                If MessageBox(StringLookup.GetString(259795025 Xor 259785641), StringLookup.GetString(-832146674 Xor -832153500), MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Text) = DialogResult.No Then
                    Return True
                End If
            Else
                ' A write time that differs from the cached FileInfo means the file changed
                ' outside this form since it was loaded or last saved here. No returns True
                ' without writing.
                If IO.File.GetLastWriteTime(vCardStream.FileInfo.FullName) <> vCardStream.FileInfo.LastWriteTime Then
                    If MessageBox(StringLookup.GetString(-508100524 Xor -508089428), StringLookup.GetString((1399473281 >> 1) Xor 699730218), MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Text) = DialogResult.No Then
                        Return True
                    End If
                End If
            End If
        End If
        SyncLock Me
            Try
                vCardStream.Save()
            Catch ex As Exception
                ' On a write failure _isDirty stays set and False is returned, so navigation and
                ' closing are held back.
                MessageBox(ex.Message, StringLookup.GetString(2053812445 Xor 2053806513), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
        End SyncLock

        _isDirty = False

        ' Refresh reloads the cached write time so the next conflict check compares against this
        ' save. The title then becomes the file name, so the untitled check no longer matches.
        vCardStream.FileInfo.Refresh()
        Text = vCardStream.FileInfo.Name
        Return True
    End Function

    ''' <summary>
    ''' Removes only the current card from the file after the same missing-file and changed-on-disk
    ''' checks used by Save. Returns True only when the card was removed.
    ''' </summary>
    Public Function DeleteSingle() As Boolean

        If Not IO.File.Exists(vCardStream.FileInfo.FullName) Then
            If MessageBox(StringLookup.GetString(770191470 Xor 770186360), StringLookup.GetString(-995987505 Xor -995998555), MessageBoxButtons.OK, MessageBoxIcon.Warning, Text) = DialogResult.OK Then
                Return False
            End If
        Else
            ' With no outside change the user is still asked to confirm the removal, and No
            ' cancels it.
            If IO.File.GetLastWriteTime(vCardStream.FileInfo.FullName) <> vCardStream.FileInfo.LastWriteTime Then
                If MessageBox(StringLookup.GetString(770191470 Xor 770186134), StringLookup.GetString(748709267 Xor 748703481), MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Text) = DialogResult.No Then
                    Return False
                End If
            Else
                If MessageBox(StringLookup.GetString((2090304992 << 4) Xor -914853324), StringLookup.GetString(1035082918 Xor 1035089868), MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Text) = DialogResult.No Then
                    Return False
                End If
            End If
        End If
        Try
            SyncLock Me
                vCardStream.DeleteSingle(vCardIndex)
            End SyncLock
        Catch ex As Exception
            MessageBox(ex.Message, StringLookup.GetString(-1540819264 Xor -1540825172), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Deletes the whole file after the same checks as DeleteSingle. Returns True only when the
    ''' file was deleted, and the toolbar handler then closes the form.
    ''' </summary>
    Public Function Delete() As Boolean

        If Not IO.File.Exists(vCardStream.FileInfo.FullName) Then
            If MessageBox(StringLookup.GetString(-674966637 Xor -674955387), StringLookup.GetString(-1665626691 Xor -1665620265), MessageBoxButtons.OK, MessageBoxIcon.Warning, Text) = DialogResult.OK Then
                Return False
            End If
        Else
            If IO.File.GetLastWriteTime(vCardStream.FileInfo.FullName) <> vCardStream.FileInfo.LastWriteTime Then
                If MessageBox(StringLookup.GetString(-1532162651 Xor -1532157499), StringLookup.GetString(1103180931 Xor 1103175657), MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Text) = DialogResult.No Then
                    Return False
                End If
            Else
                If MessageBox(StringLookup.GetString((1399473281 >> 1) Xor 699731506), StringLookup.GetString((1606847353 - 1720872398) Xor -114018623), MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Text) = DialogResult.No Then
                    Return False
                End If
            End If
        End If
        Try
            SyncLock Me
                vCardStream.FileInfo.Delete()
            End SyncLock
        Catch ex As Exception
            MessageBox(ex.Message, StringLookup.GetString((-1761967007 - -1051768758) Xor -710208133), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        Return True
    End Function

    Private Sub FormClosingHandler(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.FormClosing
        FormToolStrip.Select()

        If _isDirty Then
            If MessageBox(StringLookup.GetString(1035082918 Xor 1035089910), StringLookup.GetString(719730847 Xor 719721461), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ' A failed save cancels the close, so unsaved edits are not lost.
                e.Cancel = Not Save()
            Else
                ReloadStream(False)
            End If
        End If
        ' The form is only dropped from the main form's child list when the close actually
        ' proceeds.
        If e.Cancel = False Then
            frmMain.ChildForms.Remove(Me)
        End If
    End Sub

    ''' <summary>
    ''' Strips line breaks and the "REV:" prefix and shows the rest in the second status bar item.
    ''' </summary>
    Private Sub ShowRevisionStatus(ByVal revision As String)
        Dim status = revision.Replace(vbCrLf, "").Replace("REV:", "")

        ' Each Insert shifts later positions, so the indexes already count earlier inserts. For
        ' example "abcdefghijklmno" becomes "abcd-ef-ghijk:lm:no". Any other length is shown as
        ' is.
        If status.Length = 15 Then
            status = status.Insert(4, "-").Insert(7, "-").Insert(13, ":").Insert(16, ":")
        End If

        StatusBar.Items(1).Text = status
    End Sub

    ''' <summary>
    ''' When the option is on, asks the current card to update its REV value and shows the returned
    ''' line. An empty return leaves the status bar unchanged.
    ''' </summary>
    Public Sub UpdateREV()
        If Options.UpdateREV Then
            Dim revision As String = vCardStream.vCardCollection(vCardIndex).UpdateREV

            If revision <> "" Then
                ShowRevisionStatus(revision)
            End If
        End If
    End Sub

    Private Sub UpdateRevAndMarkDirty()
        UpdateREV()
        _isDirty = True
    End Sub

    ''' <summary>
    ''' Discards in-memory edits by building a new stream from the same path. confirm adds a prompt
    ''' first when there are unsaved edits, and answering No leaves everything unchanged.
    ''' </summary>
    Private Sub ReloadStream(Optional ByVal refreshFields As Boolean = True, Optional ByVal confirm As Boolean = False)
        If confirm Then
            FormToolStrip.Select()

            If _isDirty Then
                If MessageBox(StringLookup.GetString(205722899 Xor 205732277), Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    Exit Sub
                End If
            End If
        End If
        Dim fileName = vCardStream.FileInfo.FullName

        vCardStream = New vCardDAL.vCardStream(fileName)

        ' Listeners receive the new stream object, because the old one is replaced rather than
        ' reloaded.
        RaiseEvent UpdateItem(vCardStream)
        If refreshFields Then
            CreateFields()
        End If
    End Sub

    Private Sub mnuSave_Click(sender As Object, e As EventArgs) Handles mnuSave.Click
        Save()
    End Sub

    Private Sub SaveAsClick(sender As Object, e As EventArgs) Handles mnuSaveAs.Click
        FormToolStrip.Select()

        If Not LicenseValidator.IsRegistered() Then
            MessageBox(StringLookup.GetString((80442569 >> 1) Xor 40210714), StringLookup.GetString(122018266 Xor 122017342), MessageBoxButtons.OK, MessageBoxIcon.None)
            Exit Sub
        End If

        ' The same dialog is expected back from each GetSaveFileDialog call, because FileName is
        ' read from later calls after ShowDialog.
        If GetSaveFileDialog().ShowDialog() = DialogResult.OK Then
            SyncLock Me
                Try
                    vCardStream.SaveAs(GetSaveFileDialog().FileName)
                Catch ex As Exception
                    MessageBox(ex.Message, StringLookup.GetString(-1022272167 Xor -1022266315), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            End SyncLock
            ' After a successful write the form points at the new file, so later saves and
            ' conflict checks use it.
            _isDirty = False
            vCardStream.FileInfo = New IO.FileInfo(GetSaveFileDialog().FileName)
            Me.Text = vCardStream.FileInfo.Name
        End If
    End Sub

    Private Sub ExportClick(sender As Object, e As EventArgs) Handles mnuSplit.Click
        If Not LicenseValidator.IsRegistered() Then
            MessageBox(StringLookup.GetString(1955697933 Xor 1955708531), StringLookup.GetString(136708265 Xor 136712013), MessageBoxButtons.OK, MessageBoxIcon.None)
            Exit Sub
        End If
        ' The suggested file name is the card's FN with line breaks removed, falling back to N
        ' when FN is empty.
        GetSaveFileDialog().FileName = vCardStream.vCardCollection(vCardIndex).GetFN.Replace(vbCrLf, "")
        If GetSaveFileDialog().FileName = "" Then
            GetSaveFileDialog().FileName = vCardStream.vCardCollection(vCardIndex).GetN.Replace(vbCrLf, "")
        End If
        If GetSaveFileDialog().ShowDialog() = DialogResult.OK Then
            Try
                ' Passing vCardIndex writes only the current card. The form's own file, title and
                ' _isDirty are left unchanged.
                vCardStream.SaveAs(GetSaveFileDialog().FileName, vCardIndex)
            Catch ex As Exception
                MessageBox(ex.Message, StringLookup.GetString(-1022272167 Xor -1022266315), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub DeleteCardClick(sender As Object, e As EventArgs) Handles mnuDeleteSingle.Click
        If Not LicenseValidator.IsRegistered() Then
            MessageBox(StringLookup.GetString(-1738283985 Xor -1738289327), StringLookup.GetString(532121557 Xor 532121649), MessageBoxButtons.OK, MessageBoxIcon.None)
            Exit Sub
        End If

        If DeleteSingle() Then
            ' When the last card is removed, the index steps back one so it stays in range after
            ' the reload. With 3 cards at index 2, the index becomes 1.
            If vCardIndex = vCardStream.vCardCollection.Count - 1 Then
                vCardIndex -= 1
            End If
            ' Re-reads the file so the form shows the collection without the removed card and
            ' rebuilds the fields.
            ReloadStream(True)
        End If
    End Sub

    Private Sub JumpMenuClick(sender As Object, e As EventArgs) Handles lblPos.DoubleClick
        PromptJumpToCard()
    End Sub

    Private Sub mnuGoToIndex_Click(sender As Object, e As EventArgs) Handles mnuGoToIndex.Click
        PromptJumpToCard()
    End Sub

    Private Sub PromptJumpToCard()
        FormToolStrip.Select()

        If _isDirty Then
            If MessageBox(StringLookup.GetString((863115295 << 5) Xor 1849895088), StringLookup.GetString(1198928206 Xor 1198922276), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                If Not Save() Then Exit Sub
            Else
                ' Unlike the navigation methods, this reload also rebuilds the fields, since the
                ' jump below may not happen.
                ReloadStream()
            End If
        End If
        ' The prompt shows a 1-based position. An entry of "3" becomes index 2 and is used only if
        ' the collection has at least 3 cards.
        Dim input As String = InputBox(StringLookup.GetString(1596509345 Xor 1596514407), StringLookup.GetString((-1200330884 << 3) Xor -1012721860), CStr(vCardIndex + 1))
        If input <> String.Empty Then
            Try
                ' Non-numeric input makes Convert.ToInt32 throw. The empty Catch then leaves the
                ' current card showing, as does an out-of-range number.
                Dim i As Integer = Convert.ToInt32(input) - 1
                If i >= 0 AndAlso i < vCardStream.vCardCollection.Count Then
                    vCardIndex = i
                    CreateFields()
                End If
            Catch ex As Exception
            End Try
        End If

    End Sub

    Private Sub CloseClick(sender As Object, e As EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    Private Sub PrintPreviewMenuClick(sender As Object, e As EventArgs) Handles mnuPrintPreview.Click
        ShowPrintPreview()
    End Sub

    Private Sub PageSetupClick(sender As Object, e As EventArgs) Handles mnuPageSetup.Click
        Dim PageSetupDialog1 As New PageSetupDialog
        PageSetupDialog1.PrinterSettings = GetPrintDocument().PrinterSettings
        PageSetupDialog1.PageSettings = GetPrintDocument().DefaultPageSettings
        PageSetupDialog1.EnableMetric = True
        ' The chosen printer and page settings are copied back to the print document only when the
        ' dialog returns OK.
        If PageSetupDialog1.ShowDialog() = DialogResult.OK Then
            GetPrintDocument().PrinterSettings = PageSetupDialog1.PrinterSettings
            GetPrintDocument().DefaultPageSettings = PageSetupDialog1.PageSettings
        End If
    End Sub

    Private Sub PrintMenuClick(sender As Object, e As EventArgs) Handles mnuPrint.Click
        PrintCards()
    End Sub

    Private Sub CutClick(sender As Object, e As EventArgs) Handles mnuCut.Click
        If TypeOf ActiveControl Is TextBox Then
            DirectCast(ActiveControl, TextBox).Cut()
        End If
    End Sub

    Private Sub CopyClick(sender As Object, e As EventArgs) Handles mnuCopy.Click
        If TypeOf ActiveControl Is TextBox Then
            DirectCast(ActiveControl, TextBox).Copy()
        End If
    End Sub

    Private Sub PasteClick(sender As Object, e As EventArgs) Handles mnuPaste.Click
        If TypeOf ActiveControl Is TextBox Then
            DirectCast(ActiveControl, TextBox).Paste()
        End If
    End Sub

    Private Sub DeleteTextClick(sender As Object, e As EventArgs) Handles mnuDelete.Click
        If TypeOf ActiveControl Is TextBox Then
            Dim box As TextBox = CType(ActiveControl, TextBox)
            ' With a selection the selected text is removed. Without one the character after the
            ' caret is removed, through Math.Max(…, 1). With the caret at the end and nothing
            ' selected, nothing happens.
            If box.SelectionLength > 0 Or box.SelectionStart < box.Text.Length Then
                Dim position As Integer = box.SelectionStart
                ' Assigning Text moves the caret and clears Modified, so both are restored. For
                ' "abc" with the caret at 1, the result is "ac" with the caret back at 1.
                box.Text = box.Text.Remove(box.SelectionStart, Math.Max(box.SelectionLength, 1))
                box.Modified = True
                box.SelectionStart = position

                ' A menu delete counts as an edit: it updates REV and marks the card unsaved.
                UpdateREV()
                _isDirty = True
            End If
        End If
    End Sub

    Private Sub SelectAllClick(sender As Object, e As EventArgs) Handles mnuSelectAll.Click
        If TypeOf ActiveControl Is TextBox Then
            DirectCast(ActiveControl, TextBox).SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Adds a field to the current card, rebuilds the editor, marks the card changed and places the
    ''' caret at the end of the first text box of the new field.
    ''' </summary>
    Private Sub AddField(ByVal fieldName As String, Optional ByVal fieldEncoding As vCardDAL.Encoding = vCardDAL.Encoding.Normal)
        ' The control count before the rebuild lets the loop below treat controls past this index
        ' as the new field's controls.
        Dim lastIndex As Integer = pnlClient.Controls.Count - 1
        vCardStream.vCardCollection(vCardIndex).Add(fieldName, fieldEncoding)
        CreateFields()
        UpdateREV()
        _isDirty = True
        ' Scrolls the last control into view so the newly added field is visible.
        pnlClient.ScrollControlIntoView(pnlClient.Controls(pnlClient.Controls.Count - 1))
        Try
            For i As Integer = lastIndex + 1 To pnlClient.Controls.Count - 1
                If TypeOf pnlClient.Controls(i) Is TextBox Then
                    Dim box As TextBox = CType(pnlClient.Controls(i), TextBox)
                    box.Focus()
                    box.Select(box.Text.Length, 0)
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub AddAdrClick(sender As Object, e As EventArgs) Handles mnuADR.Click
        ' Each Add…Click handler passes a looked-up field name with Normal encoding to AddField.
        AddField(StringLookup.GetString((1309625488 + -779774881) Xor 529845253), vCardDAL.Encoding.Normal)
    End Sub

    Private Sub AddLabelClick(sender As Object, e As EventArgs) Handles mnuLABEL.Click
        AddField(StringLookup.GetString(1962206349 Xor 1962199439), vCardDAL.Encoding.Normal)
    End Sub

    Private Sub AddNicknameClick(sender As Object, e As EventArgs) Handles mnuNICKNAME.Click
        AddField(StringLookup.GetString((1099704865 - -924598624) Xor 2024294035), vCardDAL.Encoding.Normal)
    End Sub

End Class
