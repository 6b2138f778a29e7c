Imports System.ComponentModel
Imports System.IO

Public Class frmAddPhonePref
    Dim creatorForm As frmMain

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Sub New(ByVal Creator As frmMain)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        creatorForm = Creator
    End Sub

    ''' <summary>
    ''' Hides instead of closing, so the form and its settings can be shown again.
    ''' </summary>
    Private Sub frmAddPhonePref_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        'Cancel closing; a modal close already keeps the form, and cancelling it would leave the owner disabled
        e.Cancel = Not Modal
        'Hide the form instead
        Me.Hide()
    End Sub

#Region " Add or remove prefixes "

    Private Sub ChangePrefixes(ByVal tbw As BackgroundWorker, ByVal e As DoWorkEventArgs)

        Dim directory As New DirectoryInfo(Options.workFolder.FullName)
        Dim files As FileInfo() = directory.GetFiles("*.vcf")

        'Create an array to hold all the vcardstream objects (1 for each file).
        Dim vcs(files.Length) As vCardDAL.vCardStream

        Dim n As Integer
        Dim i As Integer
        Dim j As Integer
        Dim m As Long
        Dim SaveNeeded As Boolean

        'Read all files and open them as a vCardStream object
        For n = 0 To files.Length - 1
            vcs(n) = New vCardDAL.vCardStream(files(n).FullName)
        Next

        For n = 0 To files.Length - 1
            SaveNeeded = False
            For i = 0 To vcs(n).vCardCollection.Count - 1
                For j = 0 To vcs(n).vCardCollection(i).vitems.Count - 1
                    If vcs(n).vCardCollection(i).vitems(j).type = vCardDAL.Types.TEL Then
                        If Not chkSkipUri.Checked OrElse vcs(n).vCardCollection(i).vitems(j).valuelocation <> vCardDAL.ValueLocations.URI Then
                            ' A number is only prefixed if it doesn't already start with
                            ' txtNoPrefix's text, so running the add twice with the same text in
                            ' both boxes doesn't double the prefix.
                            If Not (txtNoPrefix.Text <> "" AndAlso vcs(n).vCardCollection(i).vitems(j).GetStringValue.StartsWith(txtNoPrefix.Text)) AndAlso rdoAdd.Checked Then
                                vcs(n).vCardCollection(i).vitems(j).setvalue(txtAddPrefix.Text & vcs(n).vCardCollection(i).vitems(j).GetStringValue, 0)
                                SaveNeeded = True
                            ElseIf rdoRem.Checked AndAlso vcs(n).vCardCollection(i).vitems(j).GetStringValue.StartsWith(txtAddPrefix.Text) Then
                                ' Removes exactly as many characters as txtAddPrefix holds, and
                                ' only when the number begins with that text.
                                vcs(n).vCardCollection(i).vitems(j).setvalue(vcs(n).vCardCollection(i).vitems(j).GetStringValue.Substring(txtAddPrefix.Text.Length), 0)
                                SaveNeeded = True
                            End If
                        End If
                    End If
                Next
            Next
            ' Only files with a changed number are rewritten.
            If SaveNeeded Then
                vcs(n).Save()
            End If

            Application.DoEvents()
            m += 1
            ' Percentage of files done, e.g. 3 of 4 files gives 75. With no files the loop never
            ' runs, so there is no division by zero.
            tbw.ReportProgress(Convert.ToInt32(CType(m, Single) / CType(files.Length, Single) * 100))
            ' Checked after each file is saved, so files handled before cancelling keep their
            ' changes.
            If tbw.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If
        Next
    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        backgroundWorker.RunWorkerAsync()
    End Sub

    ' This delegate enables calls to enable/disable to be 
    ' made from any thread.
    Private Delegate Sub EnableDisableControlsCallback(ByVal Value As Boolean)

    Private Sub EnableDisableControls(ByVal Value As Boolean)

        ' If this call is from a thread other than the main thread,
        ' then a delegate is created and called in that context:
        If Me.InvokeRequired Then
            Dim d As New EnableDisableControlsCallback(AddressOf EnableDisableControls)
            Me.Invoke(d, New Object() {Value})
        Else

            Dim c As Control
            For Each c In Me.Controls
                c.Enabled = Value
            Next

        End If
    End Sub

#Region "Radio Buttons"
    Private Sub rdoRem_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoRem.CheckedChanged
        txtNoPrefix.Enabled = Not rdoRem.Checked
        Label1.Enabled = txtNoPrefix.Enabled
    End Sub
#End Region

    Private Sub backgroundWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles backgroundWorker.DoWork
        ' DoWork runs on the worker thread, so this goes through Invoke.
        EnableDisableControls(False)
        'Do the job in a separate thread.
        ChangePrefixes(backgroundWorker, e)
    End Sub

    Private Sub backgroundWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles backgroundWorker.ProgressChanged
        prgBar.Value = e.ProgressPercentage
    End Sub

    Private Sub backgroundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles backgroundWorker.RunWorkerCompleted
        EnableDisableControls(True)
        ' Enabling every control also re-enables txtNoPrefix, so this puts back its disabled state
        ' while remove mode is chosen.
        rdoRem_CheckedChanged(Me, Nothing)
        If e.Error IsNot Nothing Then MessageBox(e.Error.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

#End Region

End Class
