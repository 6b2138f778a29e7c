' Finds contacts in a chosen vCard file that match contacts in any .vcf file of a working folder
' by name, phone, e-mail or address, and lists each matching pair in a list view; a second job
' merges the listed pairs. Both jobs run on BackgroundWorkers, and worker-thread code reaches the
' list view and controls through methods that marshal back with Invoke. While a job runs the list
' view is swapped for a snapshot image and the controls are disabled; the shared completion
' handler restores both. Join reads the list from the top and expects all items of one file pair
' to sit next to each other, as AnalizeFolder adds them.
Imports vCardOrganizer.vCardDAL

Partial Public Class frmFindDuplicatesPlus

    ''' <summary>
    ''' Main form that opens cards for editing; it stays Nothing with the parameterless constructor,
    ''' so double-click then does nothing.
    ''' </summary>
    Private mainWindow As frmMain
#Region "Getchache"
    ''' <summary>
    ''' Used by LockListView to copy the pixels of the list view area from the form's device context
    ''' into a bitmap's.
    ''' </summary>
    Private Declare Ansi Function BitBlt Lib "gdi32.dll" (ByVal hDestDC As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As IntPtr, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal dwRop As Integer) As Long
#End Region
    ''' <summary>
    ''' The list view's own back colour, saved before LockListView repaints it so UnLockListView can
    ''' restore it.
    ''' </summary>
    Private listViewBackColor As System.Drawing.Color

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Saves the back colour before any job changes it, and starts the working folder at the
    ''' configured work folder.
    ''' </summary>
    Public Sub New(ByVal Creator As frmMain)
        MyBase.New()
        InitializeComponent()
        Me.listViewBackColor = Me.lvwView.BackColor
        Me.txtWorkingFolder.Text = Options.workFolder.FullName
        Me.mainWindow = Creator
    End Sub

#Region "Cache"


    ''' <summary>
    ''' Freezes the list view's look while a worker adds or removes items: it recolours it,
    ''' snapshots its screen area into picView and hides the live control.
    ''' </summary>
    Private Sub LockListView()
        If Me.InvokeRequired = True Then
            ' Create a delegate
            Dim d As New LockListViewCallback(AddressOf LockListView)
            ' Invoke the delegate
            Me.Invoke(d)
        Else
            ' Repaints with the label's colour before the snapshot, so the frozen image shows that
            ' colour.
            Me.lvwView.BackColor = Me.lblIntro.BackColor
            Me.lvwView.Refresh()
            Dim _g1 As System.Drawing.Graphics = Me.CreateGraphics()
            ' Frees the previous snapshot so each run does not leak a bitmap.
            If Me.picView.Image IsNot Nothing Then Me.picView.Image.Dispose()
            Me.picView.Image = New Bitmap(Me.lvwView.Size.Width, Me.lvwView.Size.Height, _g1)
            Dim _g2 As Graphics = System.Drawing.Graphics.FromImage(Me.picView.Image)
            Dim handle1 As IntPtr = _g1.GetHdc()
            Dim handle2 As IntPtr = _g2.GetHdc()
            BitBlt(handle2, 0, 0, Me.lvwView.Width, Me.lvwView.Height, handle1, Me.lvwView.Left, Me.lvwView.Top, 13369376)
            ' Both device contexts are released before their Graphics objects are disposed.
            _g1.ReleaseHdc(handle1)
            _g2.ReleaseHdc(handle2)
            _g1.Dispose()
            _g2.Dispose()
            Me.lvwView.Visible = False

        End If
    End Sub

    ''' <summary>
    ''' Reverses LockListView; the snapshot stays in picView until the next lock replaces it.
    ''' </summary>
    Private Sub UnLockListView()
        If Me.InvokeRequired = True Then
            ' Create a delegate
            Dim d As New UnLockListViewCallback(AddressOf UnLockListView)
            ' Invoke the delegate
            Me.Invoke(d)
        Else
            Me.lvwView.BackColor = Me.listViewBackColor
            Me.lvwView.Visible = True
        End If
    End Sub


#End Region


    ''' <summary>
    ''' Hides instead of closing, so the same form instance and its result list can be shown again.
    ''' </summary>
    Private Sub Form_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        e.Cancel = True
        Me.Hide()
    End Sub
#Region "Jointcontent"
    ''' <summary>
    ''' Tells Join whether a secondary-card property itself caused one of the listed matches for the
    ''' current file pair. It scans from index 1 while items share item 0's primary and secondary
    ''' file names, stopping at the first other pair. Such properties are not copied again.
    ''' </summary>
    Private Function IsDuplicated(ByVal itm As vItem) As Boolean
        Dim icount As Integer = 1
        Dim myitem As myListViewItem = Me.GetItem(0)
        While icount < Me.lvwView.Items.Count
            Dim myChildItem As myListViewItem = Me.GetItem(icount)
            If myChildItem.PrimaryStream.FileInfo.FullName = myitem.PrimaryStream.FileInfo.FullName AndAlso myChildItem.SecondaryStream.FileInfo.FullName = myitem.SecondaryStream.FileInfo.FullName Then
                If itm Is myChildItem.bitem Then
                    Return True
                End If
            Else
                Return False
            End If
            icount = icount + 1
        End While
        Return False
    End Function

    ''' <summary>
    ''' Callable from any thread: off the UI thread it runs itself through Invoke and passes back
    ''' the item Invoke returns.
    ''' </summary>
    Public Function GetItem(ByVal i As Integer) As myListViewItem
        Dim result As myListViewItem
        If (Me.InvokeRequired) Then
            ' Create a delegate
            Dim d As New GetFirstItemCallback(AddressOf GetItem)
            ' Invoke the delegate
            result = Me.Invoke(d, New Object() {i})
        Else
            result = Me.lvwView.Items(i)

        End If
        Return result
    End Function


    ''' <summary>
    ''' Merges pairs from the top of the list until it is empty. For the first item, each property
    ''' of the secondary card is added to the primary card unless it is the matched property, is
    ''' REV, VERSION, N or FN, or already exists there as the same text. Then that item and every
    ''' following item of the same file pair are removed, whatever their card indices.
    ''' </summary>
    Private Sub Join(ByVal a As System.ComponentModel.BackgroundWorker, ByVal b As System.ComponentModel.DoWorkEventArgs)
        Dim icount As Long = 0
        ' Progress is measured against the starting count; for example, 2 of 8 items removed
        ' reports 25.
        Dim ncount As Long = Me.lvwView.Items.Count
        While Me.lvwView.Items.Count > 0
            Dim myitem As myListViewItem = Me.GetItem(0)
            If myitem.PrimaryStream.FileInfo.Exists AndAlso myitem.SecondaryStream.FileInfo.Exists Then
                For Each itm As vItem In myitem.SecondaryStream.vCardCollection.Item(myitem.bindex).vitems
                    If itm IsNot myitem.bitem AndAlso Not itm.type = vCardOrganizer.vCardDAL.Types.REV AndAlso Not itm.type = vCardOrganizer.vCardDAL.Types.VERSION AndAlso Not itm.type = vCardOrganizer.vCardDAL.Types.N AndAlso Not itm.type = vCardOrganizer.vCardDAL.Types.FN AndAlso Not Me.IsDuplicated(itm) Then
                        ' The primary file is reloaded from disk for each property, so the
                        ' existence check sees additions saved on earlier passes.
                        Dim stream As vCardOrganizer.vCardDAL.vCardStream = New vCardOrganizer.vCardDAL.vCardStream(myitem.PrimaryStream.FileInfo.FullName)
                        ' Skips the merge when the primary file now holds fewer cards than the
                        ' index recorded at analysis.
                        If myitem.aindex < stream.vCardCollection.Count Then
                            Dim exists As Boolean = False
                            For Each ajtem As vItem In stream.vCardCollection.Item(myitem.aindex).vitems
                                If ajtem.ToString = itm.ToString Then
                                    exists = True
                                End If
                            Next
                            If exists = False Then
                                stream.vCardCollection.Item(myitem.aindex).Add(itm.ToString, itm.encoding)
                                stream.Save()
                            End If
                        End If
                    End If
                Next
                ' A secondary file holding only this one card is deleted once that card has been
                ' merged.
                If myitem.SecondaryStream.vCardCollection.Count = 1 Then
                    myitem.SecondaryStream.FileInfo.Delete()
                End If
            End If

            Dim _s As vCardOrganizer.vCardDAL.vCardStream = myitem.PrimaryStream
            Dim _t As vCardOrganizer.vCardDAL.vCardStream = myitem.SecondaryStream
            While Me.lvwView.Items.Count > 0
                myitem = Me.GetItem(0)
                If myitem.PrimaryStream.FileInfo.FullName = _s.FileInfo.FullName AndAlso myitem.SecondaryStream.FileInfo.FullName = _t.FileInfo.FullName Then
                    Me.RemoveListViewItem(Me.GetItem(0))
                    icount = icount + 1
                    a.ReportProgress(Convert.ToInt32(CType(icount, Single) / CType(ncount, Single) * 100))
                    ' Cancellation is checked after each removal, so a cancelled run leaves the
                    ' rest of the list unmerged.
                    If a.CancellationPending Then
                        b.Cancel = True
                        Exit Sub
                    End If
                Else
                    Exit While
                End If

            End While
        End While
    End Sub

    ''' <summary>
    ''' Compares every card of the source file with every card of each .vcf file in the working
    ''' folder, property by property, for each ticked criterion. Each matching property pair adds
    ''' one list item, so two cards that match on both name and phone give two items. Progress and
    ''' cancellation are checked once per folder file.
    ''' </summary>
    Private Sub AnalizeFolder(ByVal a As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Dim d As IO.DirectoryInfo = New System.IO.DirectoryInfo(Me.txtWorkingFolder.Text)
        Dim vcfs As IO.FileInfo() = d.GetFiles("*.vcf")
        ' The array's upper bound is vcfs.Length, so it has one slot more than there are files;
        ' the loops only use the first vcfs.Length.
        Dim streams(vcfs.Length) As vCardOrganizer.vCardDAL.vCardStream
        Dim mains(1) As vCardOrganizer.vCardDAL.vCardStream
        mains(0) = New vCardOrganizer.vCardDAL.vCardStream(Me.txtvCardSource.Text)
        For i As Integer = 0 To vcfs.Length - 1
            streams(i) = New vCardOrganizer.vCardDAL.vCardStream(vcfs(i).FullName)
        Next
        Dim icount As Long = 0
        Dim amain As Integer
        Dim ifile As Integer
        Dim itotal As Single

        ' mains has upper bound 1, so this loop runs only for index 0, the source file.
        For amain = 0 To mains.GetUpperBound(0) - 1
            For ifile = 0 To vcfs.Length - 1
                For acardmain As Integer = 0 To mains(amain).vCardCollection.Count - 1
                    For _i As Integer = 0 To streams(ifile).vCardCollection.Count - 1
                        For Each itm As vItem In mains(amain).vCardCollection.Item(acardmain).vitems
                            For Each itm2 As vItem In streams(ifile).vCardCollection.Item(_i).vitems
                                If Me.NameCheckBox.Checked AndAlso itm.type = vCardOrganizer.vCardDAL.Types.N AndAlso itm2.type = vCardOrganizer.vCardDAL.Types.N Then
                                    ' Names match when the first two values of N are equal after
                                    ' trimming and upper-casing.
                                    If itm.GetValue(0).Trim.ToUpper = itm2.GetValue(0).Trim.ToUpper And itm.GetValue(1).Trim.ToUpper = itm2.GetValue(1).Trim.ToUpper Then
                                        MytemAdd(mains(amain), streams(ifile), acardmain, _i, itm, itm2, "Name")
                                    End If
                                End If
                                If Me.PhoneCheckBox.Checked AndAlso itm.type = vCardOrganizer.vCardDAL.Types.TEL AndAlso itm2.type = vCardOrganizer.vCardDAL.Types.TEL AndAlso itm.GetValue(0) <> "" AndAlso itm2.GetValue(0) <> "" Then

                                    ' Phone numbers are compared with spaces, dots, slashes,
                                    ' hyphens and parentheses removed; for example, "(030) 12-34"
                                    ' and "030/1234" both become "0301234".
                                    If itm.GetValue(0).Trim.ToUpper.Replace(" ", "").Replace(".", "").Replace("/", "").Replace("-", "").Replace("(", "").Replace(")", "") = itm2.GetValue(0).Trim.ToUpper.Replace(" ", "").Replace(".", "").Replace("/", "").Replace("-", "").Replace("(", "").Replace(")", "") Then
                                        MytemAdd(mains(amain), streams(ifile), acardmain, _i, itm, itm2, "Telephone Number")
                                    End If
                                End If
                                If Me.chkMAIL.Checked AndAlso itm.type = vCardOrganizer.vCardDAL.Types.EMAIL AndAlso itm2.type = vCardOrganizer.vCardDAL.Types.EMAIL AndAlso itm.GetValue(0) <> "" AndAlso itm2.GetValue(0) <> "" Then
                                    If itm.GetValue(0).Trim.ToUpper = itm2.GetValue(0).Trim.ToUpper Then
                                        MytemAdd(mains(amain), streams(ifile), acardmain, _i, itm, itm2, "eMail")
                                    End If
                                End If
                                ' Addresses match only when values 2 and 3 are both non-empty on
                                ' each side and equal after trimming and upper-casing.
                                If Me.chkAddress.Checked AndAlso itm.type = vCardOrganizer.vCardDAL.Types.ADR AndAlso itm2.type = vCardOrganizer.vCardDAL.Types.ADR AndAlso itm.GetValue(2) <> "" AndAlso itm2.GetValue(2) <> "" AndAlso itm.GetValue(3) <> "" AndAlso itm2.GetValue(3) <> "" Then
                                    If itm.GetValue(3).Trim.ToUpper = itm2.GetValue(3).Trim.ToUpper And itm.GetValue(2).Trim.ToUpper = itm2.GetValue(2).Trim.ToUpper Then
                                        MytemAdd(mains(amain), streams(ifile), acardmain, _i, itm, itm2, "Address")
                                    End If
                                End If

                            Next
                        Next
                    Next
                Next
                icount = icount + 1
                itotal = CType(vcfs.Length, Single)
                ' With 4 folder files, progress after the first file is 1 / 4 * 100 = 25.
                a.ReportProgress(Convert.ToInt32(CType(icount, Single) / CType(itotal, Single) * 100))
                If a.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Records both streams, both card indices and both matched properties on the item, which Join
    ''' and the double-click handler later use. The text is shown as "source.vcf - other.vcf".
    ''' </summary>
    Private Sub MytemAdd(ByRef a As vCardOrganizer.vCardDAL.vCardStream, ByRef b As vCardOrganizer.vCardDAL.vCardStream, ByVal i As Integer, ByVal j As Integer, ByVal itmmain As vItem, ByVal itmdup As vItem, ByVal descr As String)
        ' The source card itself, found again when its file lies in the scanned folder, is no duplicate.
        If a.FileInfo.FullName = b.FileInfo.FullName AndAlso i = j Then Exit Sub
        Dim itm As New myListViewItem
        itm.PrimaryStream = a
        itm.aitem = itmmain
        itm.aindex = i
        itm.SecondaryStream = b
        itm.bindex = j
        itm.bitem = itmdup
        itm.Text = a.FileInfo.Name & " - " & b.FileInfo.Name
        itm.SubItems.Add(descr)
        Me.AddListViewItem(itm)
    End Sub

    Private Sub AddListViewItem(ByVal a As myListViewItem)
        If Me.InvokeRequired Then
            ' Create a delegate
            Dim d As New AddItemCallBack(AddressOf AddListViewItem)
            ' Invoke the delegate
            Me.Invoke(d, New Object() {a})

        Else
            Me.lvwView.Items.Add(a)

        End If
    End Sub
    ''' <summary>
    ''' Reuses AddItemCallBack because its signature fits.
    ''' </summary>
    Private Sub RemoveListViewItem(ByVal a As myListViewItem)
        If Me.InvokeRequired Then
            ' Create a delegate
            Dim d As New AddItemCallBack(AddressOf RemoveListViewItem)
            ' Invoke the delegate
            Me.Invoke(d, New Object() {a})

        Else
            Me.lvwView.Items.Remove(a)

        End If
    End Sub

    ''' <summary>
    ''' Requires an existing source file and at least one ticked criterion, then clears earlier
    ''' results before the analysis worker starts.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStart.Click
        If System.IO.File.Exists(txtvCardSource.Text) = False Then
            MessageBox("Select first an existing vcard file", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtvCardSource.Focus()
            Exit Sub
        End If
        If (Me.NameCheckBox.Checked = True Or Me.PhoneCheckBox.Checked = True Or Me.chkMAIL.Checked = True Or Me.chkAddress.Checked = True) Then
            Me.lblNumberMatches.Text = String.Empty
            Me.lvwView.Items.Clear()
            Me.backgroundWorkerAnalize.RunWorkerAsync()
        Else
            MessageBox("Select first a criteria", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Opens both cards of the focused pair in the main window's editor, the primary card first.
    ''' </summary>
    Private Sub lvwView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwView.DoubleClick

        If Not Me.lvwView.FocusedItem Is Nothing Then
            Dim myitem As myListViewItem = Me.lvwView.FocusedItem
            If Me.mainWindow Is Nothing = False Then
                Me.mainWindow.Edit_NewvCard(myitem.PrimaryStream, myitem.aindex)
                Me.mainWindow.Edit_NewvCard(myitem.SecondaryStream, myitem.bindex)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Delete drops the focused pair from the list, so Join will not merge it; Enter acts like a
    ''' double-click.
    ''' </summary>
    Private Sub lvwView_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvwView.KeyUp

        If e.KeyCode = System.Windows.Forms.Keys.Delete Then
            If Me.lvwView.FocusedItem Is Nothing = False Then
                Me.lvwView.Items.Remove(Me.lvwView.FocusedItem)
            End If

        ElseIf e.KeyCode = Keys.Enter Then
            Me.lvwView_DoubleClick(sender, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Sets only the form's direct child controls; their nested controls follow the parent's
    ''' enabled state.
    ''' </summary>
    Private Sub EnableDisableControls(ByVal a As Boolean)
        If Me.InvokeRequired Then
            ' Create a delegate
            Dim d As New EnableDisableControlsCallback(AddressOf EnableDisableControls)
            ' Invoke the delegate
            Me.Invoke(d, New Object() {a})

        Else
            For Each ctrl As System.Windows.Forms.Control In Me.Controls
                ctrl.Enabled = a

            Next

        End If
    End Sub
#End Region


    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click

        ' Prefers the help PDF beside the executable and otherwise opens the online copy.
        If System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\vCO - Find equal contact.pdf") = True Then
            ProcessStart(Application.StartupPath & "\vCO - Find equal contact.pdf")
        Else
            ProcessStart("https://github.com/example-user/vCardOrganizer/blob/master/vCO%20-%20Find%20equal%20contact.pdf")
        End If
    End Sub
    ''' <summary>
    ''' Handles progress from both workers and shows the current number of listed pairs.
    ''' </summary>
    Private Sub backgroundWorkerAnalize_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles backgroundWorkerAnalize.ProgressChanged, BackgroundWorkerJoin.ProgressChanged
        Me.prgBar.Value = e.ProgressPercentage
        Me.lblNumberMatches.Text = String.Format("Number of possible merge: {0}", Me.lvwView.Items.Count)
    End Sub


    ''' <summary>
    ''' Shared by both workers: a cancelled run resets the bar, the list view and controls are
    ''' always restored, and any error is shown.
    ''' </summary>
    Private Sub backgroundWorkerAnalize_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles backgroundWorkerAnalize.RunWorkerCompleted, BackgroundWorkerJoin.RunWorkerCompleted
        If e.Cancelled Then
            Me.prgBar.Value = 0
        End If
        Me.UnLockListView()
        Me.EnableDisableControls(True)
        If e.Error IsNot Nothing Then MessageBox(e.Error.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

    End Sub


    ''' <summary>
    ''' Runs on the worker thread; locking and disabling go through Invoke inside the called
    ''' methods.
    ''' </summary>
    Private Sub backgroundWorkerAnalize_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles backgroundWorkerAnalize.DoWork
        Me.EnableDisableControls(False)
        Me.LockListView()
        Me.AnalizeFolder(Me.backgroundWorkerAnalize, e)
    End Sub
    Private Sub backgroundWorkerJoin_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerJoin.DoWork
        Me.EnableDisableControls(False)
        Me.LockListView()
        Me.Join(Me.BackgroundWorkerJoin, e)
    End Sub


    ''' <summary>
    ''' The dialog opens on the current source path so the user can keep or change it.
    ''' </summary>
    Private Sub btnvCardSource_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnvCardSource.Click
        Me.OpenFileDialog.FileName = Me.txtvCardSource.Text
        If Me.OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.txtvCardSource.Text = Me.OpenFileDialog.FileName
        End If
    End Sub

    Private Sub btnSelectFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectFolder.Click

        Me.FolderBrowserDialog.SelectedPath = Me.txtWorkingFolder.Text
        If Me.FolderBrowserDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtWorkingFolder.Text = Me.FolderBrowserDialog.SelectedPath
        End If


    End Sub

End Class

' Shared with frmFindDuplicates, which marshals the same calls to its own list view.
Friend Delegate Sub LockListViewCallback()
Friend Delegate Sub UnLockListViewCallback()
Friend Delegate Sub AddItemCallBack(ByVal a As myListViewItem)
Friend Delegate Function GetFirstItemCallback(ByVal i As Integer) As myListViewItem
Friend Delegate Sub EnableDisableControlsCallback(ByVal a As Boolean)
