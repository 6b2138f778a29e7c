' Fills in the formatted-name value of vCards in the work folder's .vcf files, building it from
' the parts of the N item in one of three orders chosen in lstFormat. The Start button copies the
' overwrite checkbox into a field and starts the background worker. Its DoWork handler disables
' the form's controls and calls AddFN, which reads the chosen order through Invoke, saves each
' changed file and reports progress after each file. The completion handler turns the controls
' back on and shows any error.
Imports System.ComponentModel

Public Class frmAddFormattedName
    ''' <summary>
    ''' Set from chkOverwrite on each Start click. When True, cards that already have a formatted
    ''' name get a new one as well.
    ''' </summary>
    Private overwrite As Boolean
    Private _creator As frmMain

    Sub New()

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Preselects the first format, so SelectedIndex starts at 0, and keeps the creator form in
    ''' _creator.
    ''' </summary>
    Sub New(ByVal Creator As frmMain)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        lstFormat.SelectedIndex = 0
        _creator = Creator

    End Sub
    ''' <summary>
    ''' Handle closing to make sure the form is only hidden
    ''' </summary>
    Private Sub ClosingHandler(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' The form is only hidden, so the same instance and its settings can be shown again. A
        ' modal close already keeps the form, and cancelling it would leave the owner disabled.
        e.Cancel = Not Modal

        Me.Hide()

    End Sub
    ''' <summary>
    ''' A delegate to retieve the selected index of the code base list box in a thread safe manner
    ''' </summary>
    ''' <returns>The selected index of the code base list box</returns>
    Private Delegate Function SelectedIndexCallBack() As Integer
    ''' <summary>
    ''' AddFN calls this from the worker thread. When InvokeRequired is True, it runs itself on the
    ''' UI thread through Invoke and returns that result; otherwise it reads lstFormat directly.
    ''' </summary>
    Private Function SelectedIndex() As Integer

        If Me.InvokeRequired Then
            Dim d As New SelectedIndexCallBack(AddressOf SelectedIndex)
            Return CType(Me.Invoke(d), Integer)
        Else
            Return lstFormat.SelectedIndex
        End If

    End Function
    ''' <summary>
    ''' Worker thread code
    ''' </summary>
    Private Sub AddFN(ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs)

        Dim workingDir As New System.IO.DirectoryInfo(Options.workFolder.FullName)
        Dim PicList() As IO.FileInfo = workingDir.GetFiles("*.vcf")

        ' Every .vcf file gets its own vCardStream before any card is changed, and index i pairs
        ' each stream with its FileInfo.
        Dim ContactStream(PicList.Length) As vCardDAL.vCardStream

        Dim i As Integer
        Dim c As Integer
        Dim count As Long
        Dim fileModified As Boolean

        ' Create the streamed files collection
        For i = 0 To PicList.Length - 1

            ContactStream(i) = New vCardOrganizer.vCardDAL.vCardStream(PicList(i).FullName)

        Next

        count = 0

        For i = 0 To PicList.Length - 1

            fileModified = False

            For c = 0 To ContactStream(i).vCardCollection.Count - 1

                ' A card qualifies when its formatted name is empty or when overwrite is set.
                If ContactStream(i).vCardCollection(c).GetFN = "" Or overwrite Then

                    Dim NewFN As String = ""
                    Dim NewN As vCardOrganizer.vCardDAL.vItem = ContactStream(i).vCardCollection(c).Getitem(vCardOrganizer.vCardDAL.Types.N)

                    ' Only an N item that is present and has the UTF8 charset is used; otherwise
                    ' the card is left as it is.
                    If NewN IsNot Nothing AndAlso NewN.charset = vCardOrganizer.vCardDAL.CharSet.UTF8 Then

                        ' Each case joins N parts by index and puts a separator string from
                        ' Resources2.StringLookup only after text already gathered, so blank parts
                        ' leave no stray separators. Case 0 uses the order 1, 2, 0 and case 2 uses
                        ' 0, 1, 2.
                        Select Case SelectedIndex()
                            Case 0  ' Given name Middle name Last name

                                NewFN = NewN.GetValue(1)

                                If NewN.GetValue(2) <> "" Then

                                    NewFN &= IIf(NewFN = "", "", Resources2.StringLookup.GetString(53353439 << 2 Xor 213412634)) & NewN.GetValue(2)

                                End If

                                If NewN.GetValue(0) <> "" Then

                                    NewFN &= IIf(NewFN = "", "", Resources2.StringLookup.GetString(391816856 Xor 391815934)) & NewN.GetValue(0)

                                End If

                            Case 1  ' Given name Last name

                                ' Uses the order 0, 1, 2. When part 1 is empty but part 2 is not,
                                ' an extra lookup string is added before part 2's separator; for
                                ' example, parts "A", "", "C" give A, the extra string, the
                                ' separator, then C.
                                NewFN = NewN.GetValue(0)

                                If NewN.GetValue(1) <> "" Then

                                    NewFN &= IIf(NewFN = "", "", Resources2.StringLookup.GetString(242111835 << 4 Xor -421182690)) & NewN.GetValue(1)

                                End If

                                If NewN.GetValue(2) <> "" AndAlso NewN.GetValue(1) = "" Then

                                    NewFN &= Resources2.StringLookup.GetString(-1145500645 Xor -1145501407)

                                End If

                                If NewN.GetValue(2) <> "" Then

                                    NewFN &= IIf(NewFN = "", "", Resources2.StringLookup.GetString(-121649326 Xor -121650380)) & NewN.GetValue(2)

                                End If

                            Case 2  ' Last name, Given name Middle name

                                NewFN = NewN.GetValue(0)

                                If NewN.GetValue(1) <> "" Then

                                    NewFN &= IIf(NewFN = "", "", Resources2.StringLookup.GetString(-946141037 Xor -946139915)) & NewN.GetValue(1)

                                End If

                                If NewN.GetValue(2) <> "" Then

                                    NewFN &= IIf(NewFN = "", "", Resources2.StringLookup.GetString(-1178975258 Xor -1178974336)) & NewN.GetValue(2)

                                End If

                        End Select

                        ' An empty result, for example when every N part is blank, leaves the card
                        ' unchanged.
                        If NewFN <> "" Then

                            ContactStream(i).vCardCollection.Item(c).AddFN(NewFN)
                            fileModified = True

                        End If

                    End If

                End If

            Next

            ' A file is written only when at least one of its cards changed.
            If fileModified Then

                ContactStream(i).Save()

            End If

            Application.DoEvents()

            count += 1

            ' Progress is the share of files done; with 4 files, the third one reports 3/4*100 =
            ' 75. An empty folder skips the loop and reports nothing.
            worker.ReportProgress(Convert.ToInt32(CSng(count) / CSng(PicList.Length) * 100))

            ' Checked only after the current file has been saved, so a cancelled run keeps the
            ' earlier files updated and leaves the later ones unchanged.
            If worker.CancellationPending Then

                e.Cancel = True

                Return

            End If

        Next

    End Sub
    ''' <summary>
    ''' Start the action
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click

        overwrite = chkOverwrite.Checked

        ' A click while a run is in progress starts no second run.
        If Not backgroundWorker.IsBusy Then backgroundWorker.RunWorkerAsync()

    End Sub

    Private Delegate Sub EnableDisableControlsCallback(ByVal Enabled As Boolean)

    ''' <summary>
    ''' Sets Enabled on each top-level control of the form, first moving to the UI thread when
    ''' called from the worker.
    ''' </summary>
    Private Sub EnableDisableControls(ByVal Enabled As Boolean)

        If Me.InvokeRequired Then

            Dim d As New EnableDisableControlsCallback(AddressOf EnableDisableControls)

            Me.Invoke(d, New Object() {Enabled})

        Else
            Dim ctrl As Control

            For Each ctrl In Me.Controls

                ctrl.Enabled = Enabled

            Next
        End If

    End Sub

    Private Sub backgroundWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles backgroundWorker.DoWork

        ' Runs on the worker thread, so the controls are disabled through Invoke before any file
        ' is read.
        EnableDisableControls(False)

        AddFN(backgroundWorker, e)

    End Sub

    Private Sub backgroundWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles backgroundWorker.ProgressChanged

        ' Runs on the UI thread, so the progress bar can be set directly.
        prgBar.Value = e.ProgressPercentage

    End Sub

    Private Sub backgroundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles backgroundWorker.RunWorkerCompleted

        ' Turns the controls back on after success, cancellation or error; an exception thrown in
        ' AddFN arrives here in e.Error.
        EnableDisableControls(True)
        If e.Error IsNot Nothing Then MessageBox(e.Error.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

    End Sub
End Class
