' Edits the application's options in a dialog. The constructor that takes the main form copies the
' current Options values into the controls. OK checks the folder and template paths, writes every
' control back into Options, points the main form's file watcher at the working folder and
' refreshes the main form's data. Cancel copies Options back into the controls. Closing only hides
' the form, so the same instance and its control values persist between showings, which is why
' both buttons resynchronise the controls with Options.
Imports vCardOrganizer.vCardDAL

Public Class frmSettings
    ''' <summary>
    ''' The main form that OK updates; only the constructor that takes a caller sets it.
    ''' </summary>
    Dim nMainForm As frmMain
    Public RestartRequired As Boolean

    Public Sub New(ByVal Caller As frmMain)
        MyBase.New()
        RestartRequired = False

        'Chiamata richiesta da Windows Form Designer.
        InitializeComponent()
        'Inizializzare dati di modulo inseriti nella chiamata InitializeComponent()

        nMainForm = Caller
        ' The controls start from the current Options, so pressing OK without changes writes the
        ' same values back.
        txtWorkingFolder.Text = Options.workFolder.FullName
        txtNewvCardTemplate.Text = Options.newtemplate.FullName
        chkUTF8ByDefaultOnVersion3.Checked = Options.UTF8ByDefaultOnVersion3
        chkShowUnknownParameters.Checked = Options.ShowUnknownParameters
        chkKeepCustomUpperCase.Checked = Options.KeepCustomUpperCase
        chkAddNewLineToImages.Checked = Options.AddNewLineToImages
        txtWidth.Text = Options.VcardWindowWidth
        txtHeight.Text = Options.VcardWindowHeight
    End Sub

    Public Sub New()
        MyBase.New()
        RestartRequired = False

        'Chiamata richiesta da Windows Form Designer.
        InitializeComponent()
        'Inizializzare dati di modulo inseriti nella chiamata InitializeComponent()

    End Sub

    ''' <summary>
    ''' Hiding keeps this instance alive, so it can be shown again with its fields intact. Close()
    ''' in OK and Cancel only hides it: a modal close keeps the form, and cancelling it would leave
    ''' the owner disabled, so only a modeless close is cancelled.
    ''' </summary>
    Private Sub frmSettings_OnClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        e.Cancel = Not Modal
        Me.Hide()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        ' Both paths are checked before any Options field is written, so a failed check leaves
        ' Options unchanged and keeps the dialog open with focus on the bad field.
        If Not IO.Directory.Exists(txtWorkingFolder.Text) Then
            MessageBox(My.Resources.NoDirectory, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error, txtWorkingFolder.Text)
            txtWorkingFolder.Select()
            Exit Sub
        End If
        If Not IO.File.Exists(txtNewvCardTemplate.Text) Then
            MessageBox(My.Resources.CantFindNewTemplate, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error, txtNewvCardTemplate.Text)
            txtNewvCardTemplate.Select()
            Exit Sub
        End If

        Options.workFolder = New IO.DirectoryInfo(txtWorkingFolder.Text)
        Options.newtemplate = New IO.FileInfo(txtNewvCardTemplate.Text)
        Options.UTF8ByDefaultOnVersion3 = chkUTF8ByDefaultOnVersion3.Checked
        ' vItem keeps its own copy of this flag, so it is set here as well as in Options.
        vItem.UTF8ByDefaultOnVersion3 = Options.UTF8ByDefaultOnVersion3
        Options.AddNewLineToImages = chkAddNewLineToImages.Checked
        Options.KeepCustomUpperCase = chkKeepCustomUpperCase.Checked
        Options.ShowUnknownParameters = chkShowUnknownParameters.Checked
        ' The text is converted on assignment, and non-numeric text throws before anything is
        ' stored. The catch then puts the previous width back into the box. Values under 160 are
        ' raised to 160: for example, "90" becomes 160 and the box is updated to show it.
        Try
            Options.VcardWindowWidth = txtWidth.Text
            If Options.VcardWindowWidth < 160 Then
                Options.VcardWindowWidth = 160
                txtWidth.Text = Options.VcardWindowWidth
            End If
        Catch ex As Exception
            txtWidth.Text = Options.VcardWindowWidth
        End Try
        ' The height follows the same rules as the width, with the same 160 minimum.
        Try
            Options.VcardWindowHeight = txtHeight.Text
            If Options.VcardWindowHeight < 160 Then
                Options.VcardWindowHeight = 160
                txtHeight.Text = Options.VcardWindowHeight
            End If
        Catch ex2 As Exception
            txtHeight.Text = Options.VcardWindowHeight
        End Try
        ' The watcher is retargeted before RefreshData, so the main form reloads from the same
        ' folder it now watches.
        nMainForm.GetFileWatcher().Path = Options.workFolder.FullName
        ' Close only hides the form, so the lines after it still run. Selecting the folder box
        ' leaves it focused the next time the dialog appears.
        Me.Close()
        Me.txtWorkingFolder.Select()
        nMainForm.RefreshData()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Edits are discarded by copying Options back into the controls, because the hidden
        ' instance would otherwise show them again.
        txtWorkingFolder.Text = Options.workFolder.FullName
        txtNewvCardTemplate.Text = Options.newtemplate.FullName
        chkUTF8ByDefaultOnVersion3.Checked = Options.UTF8ByDefaultOnVersion3
        chkShowUnknownParameters.Checked = Options.ShowUnknownParameters
        chkKeepCustomUpperCase.Checked = Options.KeepCustomUpperCase
        chkAddNewLineToImages.Checked = Options.AddNewLineToImages
        txtWidth.Text = Options.VcardWindowWidth
        txtHeight.Text = Options.VcardWindowHeight
        Me.Close()
        Me.txtWorkingFolder.Select()
    End Sub

    Private Sub btnSelectFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFolder.Click
        ' The browser starts at the folder currently typed, and the box changes only if the user
        ' confirms with OK.
        FolderBrowserDialog.SelectedPath = Me.txtWorkingFolder.Text
        If FolderBrowserDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtWorkingFolder.Text() = FolderBrowserDialog.SelectedPath
        End If
    End Sub

    Private Sub btnNewvCardTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewvCardTemplate.Click
        OpenFileDialog.FileName = Me.txtNewvCardTemplate.Text
        If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtNewvCardTemplate.Text() = OpenFileDialog.FileName
        End If
    End Sub

    Private Sub OpenFileDialog_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog.FileOk
    End Sub

    Private Sub FolderBrowserDialog_HelpRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles FolderBrowserDialog.HelpRequest
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' Only the size boxes are reset, and these values reach Options only when OK is pressed.
        txtWidth.Text = 556
        txtHeight.Text = 463
    End Sub
End Class
