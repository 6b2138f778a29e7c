' Finds contact cards that look like duplicates across the .vcf files in the work folder, lists
' each match, and can merge the matched cards. The Analize worker runs FindEquals, which compares
' every pair of files card by card and adds one list row per matching property. The Join worker
' runs PersonalizeAndJoin, which copies properties from each row's secondary card into its primary
' card and removes the rows for that file pair. Both workers first disable the controls and swap
' the list for a snapshot image, and the shared completed handler restores both. List access from
' the workers is marshalled to the UI thread through the callback delegates.
Imports System.IO
Imports vCardOrganizer.vCardDAL

Public Class frmFindDuplicates
#Region "Declarations"
    ' Keep a reference to creator form
    Private frmCreator As frmMain

    ''' <summary>
    ''' GDI block copy between two device contexts, used only by LockListView to take the snapshot.
    ''' </summary>
    Private Declare Function BitBlt Lib "gdi32.dll" (ByVal hDestDC As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As IntPtr, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal dwRop As Integer) As Long

    ''' <summary>
    ''' The list's own background color, saved at construction, because LockListView repaints the
    ''' list in the label's color and UnLockListView must put the original back.
    ''' </summary>
    Dim listBackColor As Color

#End Region
#Region "Constructor"
    Sub New()
        ' Call the initialize procedure
        InitializeComponent()
        listBackColor = lvwView.BackColor
    End Sub

    Sub New(ByVal Creator As frmMain)
        ' Call the initialize procedure
        InitializeComponent()
        frmCreator = Creator
        listBackColor = lvwView.BackColor
    End Sub
#End Region
#Region "Private Functions"
    Private Sub LockListView()
        ' Called from DoWork on the worker thread; Invoke waits for the UI thread, so the snapshot
        ' is in place before any comparison starts.
        If Me.InvokeRequired Then
            Dim d As New LockListViewCallback(AddressOf LockListView)
            Me.Invoke(d)
        Else
            ' The list takes the label's color before capture, so the snapshot shows that color.
            lvwView.BackColor = lblIntro.BackColor
            lvwView.Refresh()
            Dim _sourceGraphics As Graphics = Me.CreateGraphics()
            If picView.Image IsNot Nothing Then picView.Image.Dispose()
            ' The previous snapshot is disposed before a new bitmap the size of the list replaces
            ' it.
            picView.Image = New Bitmap(lvwView.Size.Width, lvwView.Size.Height, _sourceGraphics)
            Dim _destGraphics As Graphics = Graphics.FromImage(picView.Image)
            ' TargetDC is the form's context, which is read from, and SourceDC is the bitmap's
            ' context, which is written to; the copy takes the rectangle at the list's position on
            ' the form.
            Dim TargetDC As IntPtr = _sourceGraphics.GetHdc()
            Dim SourceDC As IntPtr = _destGraphics.GetHdc()
            'copy form content to picBox.Image
            BitBlt(SourceDC, 0, 0, lvwView.Width, lvwView.Height, TargetDC, lvwView.Left, lvwView.Top, 13369376)
            'release Handels
            _sourceGraphics.ReleaseHdc(TargetDC)
            ' The handles are released before their Graphics objects are disposed.
            _destGraphics.ReleaseHdc(SourceDC)
            _sourceGraphics.Dispose()
            _destGraphics.Dispose()
            ' The list stays hidden until UnLockListView runs from the completed handler.
            lvwView.Visible = False
        End If
    End Sub

    Private Sub UnLockListView()
        If Me.InvokeRequired Then
            Dim d As New UnLockListViewCallback(AddressOf UnLockListView)
            Me.Invoke(d)
        Else
            lvwView.BackColor = listBackColor
            lvwView.Visible = True
        End If
    End Sub


    ''' <summary>
    ''' Cancelling the close keeps this instance and its list of results, so it can be shown again.
    ''' </summary>
    Private Sub frmFindDuplicateClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Hide this form instead of closing
        e.Cancel = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Scans the run of rows at the top of the list that share row 0's primary and secondary file
    ''' paths, starting at row 1, and returns True if one of them has this item as its matched
    ''' secondary property. The scan stops at the first row of another file pair. For rows
    ''' [A,B],[A,B],[A,C], only row 1 is checked. It depends on rows of one pair being adjacent,
    ''' which FindEquals gives by adding them pair by pair.
    ''' </summary>
    Private Function JoinExists(ByVal item As vItem) As Boolean
        Dim elementCounter As Integer
        Dim firstItem As myListViewItem

        elementCounter = 1

        'get first join
        firstItem = GetItem(0)

        Do While elementCounter < lvwView.Items.Count
            'get current join
            Dim curItem As myListViewItem = GetItem(elementCounter)
            If curItem.PrimaryStream.FileInfo.FullName = firstItem.PrimaryStream.FileInfo.FullName AndAlso curItem.SecondaryStream.FileInfo.FullName = firstItem.SecondaryStream.FileInfo.FullName Then
                If item Is curItem.bitem Then
                    Return True
                End If
            Else
                Return False
            End If
            elementCounter += 1
        Loop

        Return False
    End Function

    ''' <summary>
    ''' Reads a row by position, marshalling the read to the UI thread with a blocking Invoke when
    ''' called from a worker.
    ''' </summary>
    Public Function GetItem(ByVal i As Integer) As myListViewItem
        If Me.InvokeRequired Then
            Dim d As New GetFirstItemCallback(AddressOf GetItem)
            Return CType(Me.Invoke(d, New Object() {i}), myListViewItem)
        Else
            Return CType(lvwView.Items(i), myListViewItem)
        End If
    End Function

    ''' <summary>
    ''' Works through the list from the top until it is empty. Row 0's secondary card gives its
    ''' properties to the primary card. Properties are skipped if they are the row's own matched
    ''' property, have an excluded type, are the matched property of another row for the same files,
    ''' or already have an equivalent in the primary card. All adjacent rows for that file pair are
    ''' then removed.
    ''' </summary>
    Private Sub PersonalizeAndJoin(ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim valueInProgress As Long = 0
        ' Progress counts removed rows against the starting count; with 8 rows, removing 2 reports
        ' 25%.
        Dim valueTotal As Long = lvwView.Items.Count
        Dim oLvwitem As myListViewItem

        Do While lvwView.Items.Count > 0
            oLvwitem = GetItem(0)
            If oLvwitem.PrimaryStream.FileInfo.Exists AndAlso oLvwitem.SecondaryStream.FileInfo.Exists Then
                For Each item As vItem In oLvwitem.SecondaryStream.vCardCollection(oLvwitem.bindex).vitems
                    'item != target item AND item is not rev tag AND item is not joined
                    If Not (item Is oLvwitem.bitem) AndAlso _
                        Not item.type = Types.REV AndAlso _
                        Not item.type = Types.VERSION AndAlso _
                        Not item.type = Types.N AndAlso _
                        Not item.type = Types.UID AndAlso _
                        Not item.type = Types.FN AndAlso _
                        Not JoinExists(item) Then
                        ' The primary file is reopened from disk for each candidate property, so
                        ' properties added and saved earlier in this loop count when checking for
                        ' an equivalent.
                        Dim file As New vCardOrganizer.vCardDAL.vCardStream(oLvwitem.PrimaryStream.FileInfo.FullName)
                        ' Skips the property if the primary file no longer holds a card at that
                        ' index.
                        If oLvwitem.aindex < file.vCardCollection.Count Then
                            Dim added = False
                            For Each Ta As vItem In file.vCardCollection(oLvwitem.aindex).vitems
                                ' Each branch applies only when its option is checked and both
                                ' properties have that type. In every other case the comparison
                                ' falls through to exact text equality. Setting added means the
                                ' primary card already has an equivalent.
                                If chkMAIL.Checked AndAlso Ta.type = Types.EMAIL AndAlso item.type = Types.EMAIL Then
                                    If Ta.GetValue(0).Trim.ToUpper = item.GetValue(0).Trim.ToUpper Then
                                        added = True
                                    End If
                                ElseIf chkTEL.Checked AndAlso Ta.type = Types.TEL AndAlso item.type = Types.TEL Then
                                    ' Phone numbers are compared after trimming, upper-casing
                                    ' and removing spaces, parentheses, hyphens and the "+341"
                                    ' sequence. For example, "(555) 12-34" becomes "5551234".
                                    If Ta.GetValue(0).Trim.ToUpper.Replace(" ", "").Replace(")", "").Replace("(", "").Replace("+341", "").Replace("-", "") = item.GetValue(0).Trim.ToUpper.Replace(" ", "").Replace(")", "").Replace("(", "").Replace("+341", "").Replace("-", "") Then
                                        added = True
                                    End If
                                ElseIf chkAddress.Checked AndAlso Ta.type = Types.ADR AndAlso item.type = Types.ADR Then
                                    'campo de direccion codigo postal item y codigopostal Ta(a el que se va añadir) : item coincide con el de la collection
                                    If Ta.GetValue(3).Trim.ToUpper = item.GetValue(3).Trim.ToUpper And Ta.GetValue(2).Trim.ToUpper = item.GetValue(2).Trim.ToUpper Then
                                        added = True
                                    End If
                                ElseIf Ta.ToString = item.ToString Then
                                    added = True
                                End If
                            Next
                            ' Appends the property with the secondary property's encoding and
                            ' saves at once, before the next property is compared.
                            If Not added Then
                                file.vCardCollection(oLvwitem.aindex).Add(item.ToString, item.encoding)
                                file.Save()
                            End If
                        End If
                    End If
                Next
                ' Deletes the secondary file when it holds a single card, the one just merged;
                ' files with more cards are left in place.
                If oLvwitem.SecondaryStream.vCardCollection.Count = 1 Then
                    oLvwitem.SecondaryStream.FileInfo.Delete()
                End If
            End If
            'remove whole join
            Dim Sstream As vCardStream = oLvwitem.PrimaryStream
            Dim SSstream As vCardStream = oLvwitem.SecondaryStream
            ' The first pass always matches the row just processed, so at least one row goes each
            ' time and the outer loop ends.
            Do While lvwView.Items.Count > 0
                oLvwitem = GetItem(0)
                If oLvwitem.PrimaryStream.FileInfo.FullName = Sstream.FileInfo.FullName AndAlso oLvwitem.SecondaryStream.FileInfo.FullName = SSstream.FileInfo.FullName Then
                    RemoveItem(oLvwitem)
                Else
                    Exit Do
                End If
                valueInProgress += 1
                worker.ReportProgress(Convert.ToInt32(CSng(valueInProgress) / CSng(valueTotal) * 100))
                ' Cancellation is checked only per removed row; files already saved stay changed.
                If worker.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If
            Loop
        Loop
    End Sub

    ''' <summary>
    ''' Loads every .vcf file in the work folder and compares each unordered pair of files once (f
    ''' before s). Each card of one file is compared with each card of the other, property by
    ''' property. Every matching pair of properties adds a row, so one pair of cards can give
    ''' several rows. Cards within the same file are never compared with each other.
    ''' </summary>
    Private Sub FindEquals(ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        'open all vcf files in directory
        Dim WorkFolderdir As New DirectoryInfo(Options.workFolder.FullName)
        Dim WorkFiles As FileInfo() = WorkFolderdir.GetFiles("*.vcf")
        Dim vCardStreams(WorkFiles.Length) As vCardStream

        Dim f As Integer
        Dim s As Integer

        Dim i As Integer = 0
        Dim j As Integer = 0

        For f = 0 To WorkFiles.Length - 1
            vCardStreams(f) = New vCardStream(WorkFiles(f).FullName)
        Next
        Dim valueInProgress As Long = 0

        ' With zero or one file, this loop does not run and no rows are added.
        For f = 0 To WorkFiles.Length - 2
            For s = f + 1 To WorkFiles.Length - 1
                For i = 0 To vCardStreams(f).vCardCollection.Count - 1
                    For j = 0 To vCardStreams(s).vCardCollection.Count - 1
                        For Each fitem As vItem In vCardStreams(f).vCardCollection(i).vitems
                            For Each sitem As vItem In vCardStreams(s).vCardCollection(j).vitems
                                ' Name components 0 and 1 are compared ignoring case and
                                ' surrounding spaces; empty components are not filtered out here.
                                If chkN.Checked AndAlso _
                                    fitem.type = Types.N AndAlso _
                                    sitem.type = Types.N AndAlso _
                                    fitem.GetValue(0).Trim.ToUpper = sitem.GetValue(0).Trim.ToUpper And _
                                    fitem.GetValue(1).Trim.ToUpper = sitem.GetValue(1).Trim.ToUpper Then
                                    AddItem(vCardStreams(f), vCardStreams(s), i, j, fitem, sitem, "N")
                                End If
                                ' Empty numbers are excluded before normalizing, so two blank
                                ' phones never count as a match.
                                If chkTEL.Checked AndAlso _
                                    fitem.type = Types.TEL AndAlso _
                                    sitem.type = Types.TEL AndAlso _
                                    fitem.GetValue(0) <> "" AndAlso _
                                    sitem.GetValue(0) <> "" AndAlso _
                                    fitem.GetValue(0).Trim.ToUpper.Replace(" ", "").Replace(")", "").Replace("(", "").Replace("+341", "").Replace("-", "") = sitem.GetValue(0).Trim.ToUpper.Replace(" ", "").Replace(")", "").Replace("(", "").Replace("+341", "").Replace("-", "") Then
                                    'phone cleaned
                                    AddItem(vCardStreams(f), vCardStreams(s), i, j, fitem, sitem, "TEL")
                                End If
                                If chkMAIL.Checked AndAlso _
                                    fitem.type = Types.EMAIL AndAlso _
                                    sitem.type = Types.EMAIL AndAlso _
                                    fitem.GetValue(0) <> "" AndAlso sitem.GetValue(0) <> "" AndAlso _
                                    fitem.GetValue(0).Trim.ToUpper = sitem.GetValue(0).Trim.ToUpper Then
                                    AddItem(vCardStreams(f), vCardStreams(s), i, j, fitem, sitem, "EMAIL")
                                End If
                                ' Address components 2 and 3 must both be non-empty on both sides
                                ' and equal, ignoring case.
                                If chkAddress.Checked AndAlso _
                                    fitem.type = Types.ADR AndAlso _
                                    sitem.type = Types.ADR AndAlso _
                                    fitem.GetValue(2) <> "" AndAlso sitem.GetValue(2) <> "" AndAlso _
                                    fitem.GetValue(3) <> "" AndAlso sitem.GetValue(3) <> "" AndAlso _
                                    fitem.GetValue(3).Trim.ToUpper = sitem.GetValue(3).Trim.ToUpper And _
                                    fitem.GetValue(2).Trim.ToUpper = sitem.GetValue(2).Trim.ToUpper Then
                                    AddItem(vCardStreams(f), vCardStreams(s), i, j, fitem, sitem, "ADDRESS")
                                End If
                            Next
                        Next
                    Next
                Next
                'to report progress
                valueInProgress += 1
                ' Progress is counted per file pair: n files give n(n-1)/2 pairs, so with 5 files
                ' the third finished pair reports 3/10, or 30%.
                Dim valueTotal As Single = (((WorkFiles.Length - 1) * WorkFiles.Length) / 2)
                worker.ReportProgress(Convert.ToInt32(valueInProgress / valueTotal * 100))
                If worker.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Builds one row: the text holds both file names separated by a comma, and the subitem holds
    ''' the kind of match. Rows from the same files share stream objects, and PersonalizeAndJoin
    ''' groups rows by full file path.
    ''' </summary>
    Private Sub AddItem(ByRef a As vCardStream, ByRef b As vCardStream, ByVal aIndex As Integer, ByVal bIndex As Integer, ByVal aItem As vItem, ByVal bItem As vItem, ByVal type As String)
        Dim item As New myListViewItem
        item.PrimaryStream = a
        item.aitem = aItem
        item.aindex = aIndex
        item.SecondaryStream = b
        item.bindex = bIndex
        item.bitem = bItem
        item.Text = a.FileInfo.Name & "," & b.FileInfo.Name
        item.SubItems.Add(type)
        AddItem(item)
    End Sub

    Private Sub AddItem(ByVal item As myListViewItem)
        If Me.InvokeRequired Then
            Dim d As New AddItemCallBack(AddressOf AddItem)
            ' BeginInvoke does not wait, so the worker keeps comparing while rows are added on the
            ' UI thread in the order queued.
            Me.BeginInvoke(d, New Object() {item})
        Else
            lvwView.Items.Add(item)
        End If
    End Sub

    Private Sub RemoveItem(ByVal item As myListViewItem)
        If Me.InvokeRequired Then
            Dim d As New AddItemCallBack(AddressOf RemoveItem)
            ' Invoke waits, so the row is gone before PersonalizeAndJoin reads row 0 again.
            Me.Invoke(d, New Object() {item})
        Else
            lvwView.Items.Remove(item)
        End If
    End Sub
#End Region
#Region "Events"
    Private Sub btnStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStart.Click
        ' At least one criterion must be checked; earlier results are cleared before a new
        ' analysis.
        If chkN.Checked Or chkTEL.Checked Or chkMAIL.Checked Or chkAddress.Checked Then
            lvwView.Items.Clear()
            backgroundWorkerAnalize.RunWorkerAsync()
        Else
            MessageBox("", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' Opens both cards of the selected row through the creator form: first the primary card, then
    ''' the secondary.
    ''' </summary>
    Private Sub Modify_Item(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwView.DoubleClick
        If Not lvwView.FocusedItem Is Nothing Then
            Dim item As myListViewItem = CType(lvwView.FocusedItem, myListViewItem)
            ' Check if main form is available
            If Not frmCreator Is Nothing Then
                ' Refer to MainForm to create a new vCardForm with selected vCard details
                frmCreator.Edit_NewvCard(item.PrimaryStream, item.aindex)
                frmCreator.Edit_NewvCard(item.SecondaryStream, item.bindex)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Delete drops the row from the list only, without touching files, so a later merge ignores
    ''' that match. Enter reuses the double-click handler.
    ''' </summary>
    Private Sub HandleKeyInput(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvwView.KeyUp
        If e.KeyCode = Keys.Delete Then
            If Not lvwView.FocusedItem Is Nothing Then
                lvwView.Items.Remove(lvwView.FocusedItem)
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Modify_Item(sender, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Toggles every top-level control on the form, waiting on the UI thread when called from a
    ''' worker.
    ''' </summary>
    Private Sub EnableDisableControls(ByVal state As Boolean)
        If Me.InvokeRequired Then
            Dim d As New EnableDisableControlsCallback(AddressOf EnableDisableControls)
            Me.Invoke(d, New Object() {state})
        Else
            Dim obj As Control
            For Each obj In Me.Controls
                obj.Enabled = state
            Next
        End If
    End Sub

    ''' <summary>
    ''' A merge needs at least one row, a Yes answer and a passing registration check before the
    ''' join worker starts.
    ''' </summary>
    Private Sub btnMerge_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMerge.Click
        If lvwView.Items.Count > 0 Then
            If MessageBox("", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                If Not Licensing.LicenseValidator.IsRegistered() Then
                    MessageBox("", "", MessageBoxButtons.OK, MessageBoxIcon.None)
                    Exit Sub
                End If
                'start work
                BackgroundWorkerJoin.RunWorkerAsync()
            End If
        Else
            MessageBox("", "", MessageBoxButtons.OK, MessageBoxIcon.None) 'no elements
        End If
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHelp.Click
        ' A help file in the startup folder is opened if present; otherwise the fallback target is
        ' used.
        Dim CustomHelpFilepath As String = Application.StartupPath & "\customers.mht"
        If File.Exists(CustomHelpFilepath) Then
            ProcessStart(CustomHelpFilepath)
        Else
            ProcessStart("")
        End If
    End Sub

#Region "Thread 1"
    ''' <summary>
    ''' Shared by both workers; it runs on the UI thread, so the bar can be set directly.
    ''' </summary>
    Private Sub backgroundWorkerAnalize_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles backgroundWorkerAnalize.ProgressChanged, BackgroundWorkerJoin.ProgressChanged
        prgBar.Value = e.ProgressPercentage
    End Sub

    ''' <summary>
    ''' Shared by both workers: clears the bar on cancellation, shows the list again, re-enables the
    ''' controls and reports any exception from DoWork.
    ''' </summary>
    Private Sub backgroundWorkerAnalize_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles backgroundWorkerAnalize.RunWorkerCompleted, BackgroundWorkerJoin.RunWorkerCompleted
        If e.Cancelled Then
            prgBar.Value = 0
        End If
        UnLockListView()
        EnableDisableControls(True)
        If e.Error IsNot Nothing Then MessageBox(e.Error.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Runs on the worker thread; the first two steps are marshalled and finish before the search
    ''' starts.
    ''' </summary>
    Private Sub backgroundWorkerAnalize_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles backgroundWorkerAnalize.DoWork
        EnableDisableControls(False)
        LockListView()
        FindEquals(backgroundWorkerAnalize, e)
    End Sub
#End Region
#Region "Thread 2"
    ''' <summary>
    ''' Same order as the analysis worker, but it runs the merge over the rows now in the list.
    ''' </summary>
    Private Sub BackgroundWorkerJoin_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerJoin.DoWork
        EnableDisableControls(False)
        LockListView()
        PersonalizeAndJoin(BackgroundWorkerJoin, e)
    End Sub
#End Region
#End Region
End Class
