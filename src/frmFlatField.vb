''' <summary>
''' Merges the CATEGORIES entries of each vCard, in every .vcf file directly inside the work folder,
''' into one comma-separated CATEGORIES item, running the job on a background worker. The Start
''' button launches the worker. DoWork disables the form's controls and calls Work, which loads all
''' files, flattens each card, rewrites only files that changed and reports percent progress.
''' RunWorkerCompleted re-enables the controls and reports any error. Closing hides the form, and
''' the close is cancelled only when the form is not shown modally.
''' </summary>
Public Class frmFlatField
    Private mCreator As frmMain

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Sub New(ByVal Creator As frmMain)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        cboFlatField.SelectedIndex = 0

        Me.mCreator = Creator

    End Sub

    Private Sub frmFlatField_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' A modal close already keeps the form, and cancelling it would leave the owner disabled.
        e.Cancel = Not Modal
        Me.Hide()

    End Sub

    Private Sub Work(ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Dim workDirectory As New System.IO.DirectoryInfo(Options.workFolder.FullName)
        Dim s() As System.IO.FileInfo = workDirectory.GetFiles("*.vcf")
        Dim vcardCollection(s.Length) As vCardDAL.vCardStream
        Dim i, j As Integer
        Dim progress As Long
        Dim useflattenfunction As Boolean

        ' Every file is parsed before any merging starts, so a file that fails to parse stops the
        ' job before anything is saved.
        For i = 0 To s.Length - 1

            vcardCollection(i) = New vCardDAL.vCardStream(s(i).FullName)

        Next

        progress = 0

        For i = 0 To s.Length - 1

            ' Reset for each file so that Save runs only for files in which at least one
            ' CATEGORIES item was merged away.
            useflattenfunction = False

            For j = 0 To vcardCollection(i).vCardCollection.Count - 1

                ' The first CATEGORIES item found becomes the target that absorbs all the others
                ' in the same card.
                For Each vitem As vCardDAL.vItem In vcardCollection(i).vCardCollection(j).vitems
                    If vitem.type = vCardDAL.Types.CATEGORIES Then

                        Dim dx As vCardDAL.vItem

                        Dim k As Integer = 0
                        ' An index loop is used because removing an item shifts the later ones
                        ' down, so k advances only when nothing was removed.
                        While k < vcardCollection(i).vCardCollection(j).vitems.Count
                            dx = vcardCollection(i).vCardCollection(j).vitems(k)


                            If dx.type = vCardDAL.Types.CATEGORIES AndAlso (dx.Equals(vitem) = False) Then

                                For Each Categorie As String In dx.GetValue(0).Split(",")

                                    ' Example: the target holds "Work,Home" and the other item
                                    ' holds " Home, Friends,". "Home" is already present,
                                    ' "Friends" is appended to give "Work,Home,Friends", and the
                                    ' blank piece is skipped.
                                    If Not Categorie.Trim = String.Empty AndAlso Array.IndexOf(vitem.GetValue(0).Split(","), Categorie.Trim) = -1 Then
                                        vitem.setvalue(vitem.GetValue(0) & "," & Categorie.Trim, 0)
                                    End If

                                Next

                                vcardCollection(i).vCardCollection(j).vitems.Remove(dx)
                                useflattenfunction = True
                            Else
                                k += 1
                            End If


                        End While

                        ' The merge pass has already handled every other CATEGORIES item in the
                        ' card, and the collection was just changed, so enumeration stops here.
                        Exit For

                    End If
                Next

            Next

            If useflattenfunction Then vcardCollection(i).Save()

            Application.DoEvents()

            progress += 1
            ' Example: after 3 of 4 files, 3 / 4 * 100 reports 75.
            worker.ReportProgress(Convert.ToInt32(CType(progress, Single) / CType(s.Length, Single) * 100))
            ' Cancellation is checked only after a file is finished, so the current file is saved
            ' before the worker stops.
            If (worker.CancellationPending) Then
                e.Cancel = True
                Exit Sub
            End If
        Next

    End Sub

    Private Sub Start_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStart.Click

        Me.backgroundWorker.RunWorkerAsync()

    End Sub

    Private Delegate Sub EnableDisableControlsCallback(ByVal enable As Boolean)
    Private Sub EnableDisableControls(ByVal enable As Boolean)
        ' DoWork calls this from the worker thread, so the call is marshalled to the UI thread
        ' before any control is touched.
        If Me.InvokeRequired Then
            Dim d As New EnableDisableControlsCallback(AddressOf EnableDisableControls)
            Me.Invoke(d, New Object() {enable})
        Else
            Dim ctl As Control
            For Each ctl In Me.Controls
                ctl.Enabled = enable
            Next
        End If
    End Sub

    Private Sub backgroundWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles backgroundWorker.DoWork

        EnableDisableControls(False)
        Work(Me.backgroundWorker, e)

    End Sub

    Private Sub backgroundWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles backgroundWorker.ProgressChanged

        Me.prgBar.Value = e.ProgressPercentage

    End Sub

    Private Sub backgroundWorker_WorkCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles backgroundWorker.RunWorkerCompleted

        ' RunWorkerCompleted also fires after an exception in Work, so the controls come back on
        ' even when the job fails.
        EnableDisableControls(True)
        If e.Error IsNot Nothing Then MessageBox(e.Error.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

    End Sub
End Class
