' Holds the main window's menu handlers for the Tools, File and Edit menus, and the helpers that
' show and hide the status bar progress bar. Most handlers open a dialog field, pass work to the
' list view, or start a process. The delete and merge handlers take the first selected list item
' and deselect it on each pass until the selection is empty. The split handler starts
' SplitSelectedItems on a background thread, and ShowProgress and HideProgress let that work
' display its progress.
Imports System.IO
Imports System.ComponentModel
Imports vCardOrganizer.vCardDAL
Imports System.Text
Imports System.Threading

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Private Member Variables"


    Private frmOpt As frmSettings
    ''' <summary>
    ''' WithEvents lets other parts of this partial class attach Handles clauses to these dialogs'
    ''' events.
    ''' </summary>
    Private WithEvents frmFind As frmFind
    Private WithEvents frmImagePreview As frmImagePreview
    Private WithEvents frmFindDuplicates As frmFindDuplicates
    Private WithEvents frmFindDuplicatesPlus As frmFindDuplicatesPlus
    Private WithEvents frmAddFormattedName As frmAddFormattedName
    Private WithEvents frmAddPhonePref As frmAddPhonePref

    Private WithEvents frmRenameFormattedName As frmRenameFormattedName
    Private WithEvents frmFlatField As frmFlatField

#End Region

#Region "Menu handlers"

#Region "Tools Menu"
    Private Sub OnFindCardClick(sender As Object, e As EventArgs) Handles FindAVCardToolStripMenuItem.Click
        ShowFindDialog()
    End Sub

    Private Sub OnFindDuplicatesClick(sender As Object, e As EventArgs) Handles FindDuplicatesToolStripMenuItem.Click
        ' The test matches Shift held on its own, so Shift together with Ctrl or Alt opens the
        ' plain duplicate finder.
        If ModifierKeys = Keys.Shift Then
            frmFindDuplicatesPlus.Show()
        Else
            frmFindDuplicates.Show()
        End If
    End Sub

    Private Sub OnFindDuplicatesPlusClick(sender As Object, e As EventArgs) Handles FindDuplicatesPlusToolStripMenuItem.Click
        frmFindDuplicatesPlus.Show()
    End Sub


    Private Sub OnAddFormattedNameClick(sender As Object, e As EventArgs) Handles AddFormattedNameToolStripMenuItem.Click
        frmAddFormattedName.ShowDialog()
    End Sub
    Private Sub OnAddPhonePrefClick(sender As Object, e As EventArgs) Handles AddPhonePrefixToolStripMenuItem.Click
        frmAddPhonePref.ShowDialog()

    End Sub
    Private Sub OnRenameFormattedNameClick(sender As Object, e As EventArgs) Handles RenameFormattedNameToolStripMenuItem.Click
        frmRenameFormattedName.ShowDialog()

    End Sub

    Private Sub OnFlatFieldClick(sender As Object, e As EventArgs) Handles FlatFieldToolStripMenuItem.Click
        frmFlatField.ShowDialog()
    End Sub
#End Region

#Region "File Menu"

    Private Sub OnCopyFilesToFolderClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackupToolStripMenuItem.Click
        Dim dlg As New FolderBrowserDialog
        dlg.Description = LoadResString(600)
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' GetFiles with no arguments lists only the top level of the work folder, so
            ' subfolders are not copied. Passing True overwrites files of the same name in the
            ' chosen folder.
            For Each fi As FileInfo In Options.workFolder.GetFiles
                System.IO.File.Copy(fi.FullName, dlg.SelectedPath & "\" & fi.Name, True)
            Next
            MessageBox(LoadResString(700), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.None)
        End If
    End Sub

    Private Sub OnRestartInFolderClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreToolStripMenuItem.Click
        Dim dlg As New FolderBrowserDialog
        dlg.Description = LoadResString(701)
        dlg.ShowNewFolderButton = False
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' This starts a second instance of the same executable with the chosen folder as its
            ' argument. The quotes keep a path that contains spaces together as one argument. The
            ' current instance keeps running.
            System.Diagnostics.Process.Start(Application.ExecutablePath, """" & dlg.SelectedPath & """")
        End If
    End Sub

    Private Sub OnEditNewTemplateClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click
        ' Nothing happens when the template file is missing. Otherwise the template is loaded as a
        ' card and opened in the new-card editor.
        If Options.newtemplate.Exists Then
            Dim f As New vCardStream(Options.newtemplate.FullName)
            Edit_NewvCard(f, 0)
        End If
    End Sub


    Private Sub OnOpenWorkFolderClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseFolderToolStripMenuItem.Click
        Dim psi As New ProcessStartInfo(LoadResString(102))
        With psi
            ' With nothing selected, or with several items selected, the argument is just the work
            ' folder path. With exactly one item selected it is replaced by a /select, argument
            ' that names that card's file.
            .Arguments = Options.workFolder.FullName
            If lvwView.SelectedItems.Count = 1 Then
                .Arguments = "/select,""" & CType(lvwView.SelectedItems.Item(0).Tag, vCardStream).FileInfo.FullName & """"
            End If
            System.Diagnostics.Process.Start(psi)
        End With
    End Sub

    Private Sub OnOptionsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsToolStripMenuItem.Click
        _settingsForm.ShowDialog()
        If _settingsForm.RestartRequired Then
            If MessageBox(LoadResString(118), Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                ' Options are saved before Application.Restart so the new instance starts with
                ' them. Environment.Exit(0) then ends this process at once.
                Options.SaveOptions(Me)
                Application.Restart()
                Environment.Exit(0)
            End If
        End If
    End Sub

    Private Sub OnExportClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToolStripMenuItem.Click
        ' Passing Me gives the export dialog a reference to this form.
        With New frmExport(Me)
            .ShowDialog()
        End With
    End Sub

    Private Sub OnPageSetupClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageSetupToolStripMenuItem.Click
        lvwView.PageSetup()
    End Sub

    Private Sub OnPrintClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        lvwView.Print()
    End Sub

    Private Sub OnPrintPreviewClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripMenuItem.Click
        lvwView.PrintPreview()
    End Sub

    Private Sub OnExitClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Close()
    End Sub

#End Region

#Region "Edit menu"
    Private Sub OnCopyClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click, ToolStripMenuItem8.Click
        CopySelectedToClipboard(True)
    End Sub

    Private Sub OnSelectAllClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click, ToolStripMenuItem13.Click
        lvwView.SelectAll()
    End Sub

    Private Sub OnDeleteSelectedClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click, ToolStripMenuItem10.Click
        ' The handler does nothing while the filter text box is the active control.
        If Not (ActiveControl Is txtFilter) Then
            If lvwView.SelectedItems.Count = 0 Then
                MessageBox(LoadResString(210), LoadResString(211), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                If MessageBox(LoadResString(212), LoadResString(213), MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> Windows.Forms.DialogResult.Yes Then Exit Sub
                Try
                    Dim f As vCardStream
                    ' Each pass takes item 0 and deselects it, so the selection shrinks by one
                    ' until the loop ends. With three items selected, three files are deleted. If
                    ' a delete throws, the loop stops and the items not yet reached stay selected.
                    While lvwView.SelectedItems.Count <> 0
                        f = lvwView.SelectedItems.Item(0).Tag
                        lvwView.SelectedItems.Item(0).Selected = False
                        f.FileInfo.Delete()
                    End While
                Catch ex As Exception
                    MessageBox(ex.Message, LoadResString(100002), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End If
    End Sub

    Private Sub OnMergeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MergeToolStripMenuItem1.Click, ToolStripMenuItem11.Click
        If lvwView.SelectedItems.Count < 2 Then
            MessageBox(LoadResString(231), LoadResString(230), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' An empty answer, including a cancelled input box, skips the merge.
        Dim s As String = InputBox(GetStrValue(712))
        If s <> "" Then
            Try
                ' The name is placed in the work folder with a .vcf extension. For example, an
                ' answer of "team" becomes workFolder\team.vcf.
                s = Options.workFolder.FullName & "\"c & s & ".vcf"
                If System.IO.File.Exists(s) Then
                    ' The existing path is passed along with the prompt. Answering No leaves the
                    ' existing file untouched.
                    If MessageBox(LoadResString(713), LoadResString(100002), MessageBoxButtons.YesNo, MessageBoxIcon.Question, s) = Windows.Forms.DialogResult.No Then
                        Exit Sub
                    End If
                End If
                ' Opening with False truncates any existing file. Each selected card's text is
                ' then written one after another in selection order, with the same deselect-item-0
                ' loop used for delete.
                Using sw As New StreamWriter(s, False, vCardStream.Encoding)
                    Dim i As vCardStream
                    While lvwView.SelectedItems.Count <> 0
                        i = lvwView.SelectedItems.Item(0).Tag
                        lvwView.SelectedItems.Item(0).Selected = False
                        sw.Write(i.ToString)
                    End While
                End Using
            Catch ex As Exception
                ' Any failure while opening or writing the file is shown as a message box. Cards
                ' already written stay in the file, and their items stay deselected.
                MessageBox(ex.Message, LoadResString(320), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub


    Private Sub OnSplitClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SplitToolStripMenuItem.Click, ToolStripMenuItem12.Click
        If lvwView.SelectedItems.Count = 0 Then
            MessageBox(LoadResString(220), LoadResString(221), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' Splitting runs off the UI thread. Marking the thread as a background thread means it
        ' does not keep the process alive after the main form closes.
        _backgroundThread = New Threading.Thread(AddressOf SplitSelectedItems)
        _backgroundThread.IsBackground = True
        _backgroundThread.Start()
    End Sub
#End Region

#End Region

#Region "Worker routine to allow progress bar to show progress"

    Private Sub ShowProgress(ByVal maximum As Integer)
        ToolStripProgressBar.Visible = True
        ' A step of 1 means each PerformStep call moves the bar by one. With a maximum of 5, the
        ' bar is full after five steps. The value is reset to 0 so a run does not start from where
        ' the previous one ended.
        ToolStripProgressBar.ProgressBar.Step = 1
        ToolStripProgressBar.ProgressBar.Maximum = maximum
        ToolStripProgressBar.ProgressBar.Value = 0
    End Sub

    Private Sub HideProgress()
        ' Only the bar's visibility changes here, and ShowProgress resets the value and maximum on
        ' the next run.
        ToolStripProgressBar.Visible = False
    End Sub
#End Region

End Class
