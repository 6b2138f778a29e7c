' Renames every .vcf file in the configured work folder after the formatted name (FN) of the
' single card it holds, on a BackgroundWorker started by the Start button. RenameFiles loads all
' files first, then renames each qualifying one, reporting percentage progress and checking for
' cancellation after each file. The form's controls are disabled at the start of DoWork and
' enabled again on completion, with marshalling to the UI thread through EnableDisableControls.
' Closing a non-modal instance only hides it, so it can be shown again.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.IO
Imports vCardOrganizer.vCardDAL

Public Class frmRenameFormattedName

    Dim Creator As frmMain

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Public Sub New(ByVal Creator As frmMain)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.Creator = Creator

    End Sub

    Private Sub HideInsteadOfClose(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' A modal close already keeps the form, and cancelling it would leave the owner disabled.
        e.Cancel = Not Modal
        Me.Hide()

    End Sub

    Private Sub RenameFiles(ByVal worker As BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Dim workDir As New DirectoryInfo(Options.workFolder.FullName)
        Dim FileInfos() As FileInfo = workDir.GetFiles("*.vcf")
        Dim Stream(FileInfos.Length) As vCardStream
        Dim i, findex As Integer


        ' All files are parsed before any is renamed, so the renames do not disturb the file list
        ' being read.
        For i = 0 To FileInfos.Length - 1
            Stream(i) = New vCardStream(FileInfos(i).FullName)
        Next

        Dim progress As Long = 0
        For i = 0 To FileInfos.Length - 1
            ' Files with zero or several cards are left unchanged but still count toward progress.
            If Stream(i).vCardCollection.Count = 1 Then
                Dim Name As String = String.Empty
                Dim newname As String = String.Empty
                If Stream(i).vCardCollection(findex).GetFN <> "" Then
                    Dim itm As vItem = Stream(i).vCardCollection(findex).Getitem(Types.FN)
                    If Not itm Is Nothing Then
                        ' The FN value goes through a fixed chain of literal substring
                        ' replacements and gets .vcf appended; the result is a bare file name,
                        ' which RenameFile needs because it renames within the same folder.
                        newname = itm.GetStringValue.Replace("ÃœÅº", "ß").Replace("Ã„Ä", "Ä").Replace("Ã…ðÅ¡â", "‚").Replace("Ã‚Â§", "§").Replace("35", "#").Replace("38", "&").Replace("…¢Ä_", " ") + ".vcf"
                        ' The comparison is case-sensitive, so a name differing only in letter
                        ' case is still renamed.
                        If newname <> Stream(i).FileInfo.Name Then
                            Try
                                ' A failed rename, for example when the target name already exists
                                ' or contains invalid characters, shows a message and the loop
                                ' continues with the next file.
                                My.Computer.FileSystem.RenameFile(Stream(i).FileInfo.FullName, newname)
                            Catch ex As Exception
                                mdlMain.MessageBox("Die Datei " + Stream(i).FileInfo.FullName + " konnte nicht umbenannt werden." + Environment.NewLine + ex.Message, "Fehler", Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                            End Try
                        End If
                    End If
                End If

            End If
            System.Windows.Forms.Application.DoEvents()
            progress += 1
            ' Percentage of files handled so far; with 3 files the reports are 33, 67 and 100.
            worker.ReportProgress(Convert.ToInt32(CType(progress, Single) / CType(FileInfos.Length, Single) * 100))
            ' Cancellation is checked only between files, after the current file's progress has
            ' been reported.
            If worker.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If
        Next

    End Sub


    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click

        ' RunWorkerAsync throws InvalidOperationException if the worker is still busy; the
        ' controls are disabled once DoWork starts.
        backgroundWorker.RunWorkerAsync()

    End Sub

    Private Delegate Sub EnableDisableControlsCallback(ByVal AllowEnable As Boolean)

    ''' <summary>
    ''' Only the form's direct child controls are toggled; nested controls follow their container's
    ''' Enabled state.
    ''' </summary>
    Private Sub EnableDisableControls(ByVal allowEnable As Boolean)

        Dim d As EnableDisableControlsCallback
        If Me.InvokeRequired Then
            d = New EnableDisableControlsCallback(AddressOf EnableDisableControls)
            Me.Invoke(d, New Object() {allowEnable})
        Else
            For Each ctl As System.Windows.Forms.Control In Me.Controls
                ctl.Enabled = allowEnable
            Next
        End If

    End Sub

    Private Sub backgroundWorker_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles backgroundWorker.DoWork

        ' DoWork runs off the UI thread, which is why EnableDisableControls marshals through
        ' Invoke.
        EnableDisableControls(False)
        RenameFiles(backgroundWorker, e)

    End Sub

    Private Sub backgroundWorker_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles backgroundWorker.ProgressChanged

        ' The BackgroundWorker raises ProgressChanged on the UI thread, so the bar can be set
        ' directly.
        prgBar.Value = e.ProgressPercentage

    End Sub

    Private Sub backgroundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles backgroundWorker.RunWorkerCompleted

        EnableDisableControls(True)
        ' An exception thrown in RenameFiles ends up in e.Error and is shown here after the
        ' controls are enabled again.
        If e.Error IsNot Nothing Then MessageBox(e.Error.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

    End Sub

End Class
