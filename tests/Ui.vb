Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's forms on one UI thread, pumps its messages while a test waits, and answers the
''' modal windows (message boxes, input boxes, common dialogs) it opens, the way a user would.
''' </summary>
Public Module Ui
    Private ReadOnly work As New BlockingCollection(Of Action)
    Private uiThread As Thread
    Private ReadOnly answers As New List(Of Func(Of Form, Boolean))
    Private ReadOnly handled As New HashSet(Of Form)
    Private ReadOnly errors As New List(Of Exception)

    ''' <summary>Texts of the message boxes shown so far in this test.</summary>
    Public ReadOnly Messages As New List(Of String)

    Public Sub Run(body As Action)
        If uiThread Is Nothing Then
            Stubs.Install()
            uiThread = New Thread(AddressOf Loop_) With {.IsBackground = True}
            uiThread.SetApartmentState(ApartmentState.STA)
            uiThread.Start()
        End If
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim done As New ManualResetEventSlim
        work.Add(Sub()
                     answers.Clear() : errors.Clear() : Messages.Clear()
                     Try
                         body()
                         If errors.Count > 0 Then Throw New AggregateException(String.Join(vbLf, errors), errors)
                         If answers.Count > 0 Then Throw New InvalidOperationException(answers.Count & " expected window(s) never opened")
                     Catch ex As Exception
                         failure = ExceptionDispatchInfo.Capture(ex)
                     Finally
                         ' Forms are hidden, then disposed, and their last messages handled here, so that
                         ' none of them reaches the next test.
                         For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                             f.Hide()
                         Next
                         Pump(200)
                         For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                             f.Dispose()
                         Next
                         frmMain.ChildForms.Clear()
                         ' Fields the editor rebuilt are left without a form; a window that takes the
                         ' focus now lets the one that kept it lose it before the next test starts.
                         Using focus As New Form
                             focus.Show()
                             focus.Focus()
                             Pump(200)
                         End Using
                         done.Set()
                     End Try
                 End Sub)
        If Not done.Wait(60000) Then Throw New TimeoutException("the UI thread did not finish; open: " & String.Join(", ", Application.OpenForms.Cast(Of Form).Select(Function(f) f.GetType().Name & If(f.Modal, "*", ""))) & "; messages: " & String.Join(" | ", Messages))
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    Private Sub Loop_()
        AddHandler Application.ThreadException, Sub(s, e) errors.Add(e.Exception)
        Dim t As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler t.Tick, AddressOf Tick
        t.Start()
        For Each a In work.GetConsumingEnumerable()
            a()
        Next
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If f.Visible AndAlso f.Modal AndAlso Not handled.Contains(f) Then
                handled.Add(f)
                ' A dialog that is hidden is answered again the next time it is shown.
                AddHandler f.VisibleChanged, Sub(o, a) If Not f.Visible Then handled.Remove(f)
                Dim text As String = MessageText(f)
                If text IsNot Nothing Then Messages.Add(text)
                ' Answered from the window's own message loop rather than from this tick, so that
                ' a window the answer opens in turn is seen by the next tick.
                f.BeginInvoke(New Action(Sub()
                                             Dim answer = answers.FirstOrDefault(Function(a) a(f))
                                             If answer Is Nothing Then
                                                 errors.Add(New InvalidOperationException("unexpected window: " & f.Text & " " & text))
                                                 f.DialogResult = DialogResult.Cancel
                                             Else
                                                 answers.Remove(answer)
                                             End If
                                         End Sub))
            End If
        Next
    End Sub

    ''' <summary>The next modal window that <paramref name="answer"/> accepts (returns True for) is answered by it.</summary>
    Public Sub Expect(answer As Func(Of Form, Boolean))
        answers.Add(Function(f)
                        Try
                            Return answer(f)
                        Catch ex As Exception
                            errors.Add(ex)
                            f.DialogResult = DialogResult.Cancel
                            Return True
                        End Try
                    End Function)
    End Sub

    ''' <summary>The next message box is answered with <paramref name="button"/>.</summary>
    Public Sub ExpectMessage(Optional button As DialogResult = DialogResult.OK)
        Expect(Function(f)
                   If MessageText(f) Is Nothing Then Return False
                   f.DialogResult = button
                   Return True
               End Function)
    End Sub

    ''' <summary>The next input box gets <paramref name="text"/> and OK.</summary>
    Public Sub ExpectInput(text As String)
        Expect(Function(f)
                   Dim box = f.Controls.OfType(Of TextBox)().FirstOrDefault()
                   If box Is Nothing OrElse MessageText(f) IsNot Nothing Then Return False
                   box.Text = text
                   f.DialogResult = DialogResult.OK
                   Return True
               End Function)
    End Sub

    ''' <summary>The next common dialog (folder, file, print...) is answered by <paramref name="fill"/>, then OK.</summary>
    Public Sub ExpectDialog(Of T As CommonDialog)(fill As Action(Of T), Optional button As DialogResult = DialogResult.OK)
        Expect(Function(f)
                   Dim owner = TryCast(f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f), T)
                   If owner Is Nothing Then Return False
                   fill(owner)
                   If button = DialogResult.OK AndAlso f.AcceptButton IsNot Nothing Then
                       f.AcceptButton.PerformClick()
                   ElseIf button <> DialogResult.None Then
                       f.DialogResult = button
                   End If
                   Return True
               End Function)
    End Sub

    ''' <summary>The next open or save dialog gets <paramref name="file"/> typed into its file name box, then Open/Save.</summary>
    Public Sub ExpectFile(file As String)
        ExpectDialog(Of FileDialog)(Sub(d)
                                        Dim field = Function(name As String) GetType(FileDialog).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(d)
                                        ' The dialog first goes to the file's folder, as a user would, then takes its name.
                                        For Each typed In {IO.Path.GetDirectoryName(file), file}
                                            CType(field("fileNameComboBox"), ComboBox).Text = typed
                                            CType(field("openSaveButton"), Button).PerformClick()
                                        Next
                                    End Sub, DialogResult.None)
    End Sub

    ''' <summary>The next modal form of type <typeparamref name="T"/> is handed to <paramref name="use"/>.</summary>
    Public Sub ExpectForm(Of T As Form)(use As Action(Of T))
        Expect(Function(f)
                   If Not TypeOf f Is T Then Return False
                   use(DirectCast(f, T))
                   Return True
               End Function)
    End Sub

    ''' <summary>The control of type <typeparamref name="T"/> with this text, anywhere inside <paramref name="parent"/>.</summary>
    Public Function Find(Of T As Control)(parent As Control, text As String) As T
        For Each c As Control In parent.Controls
            If TypeOf c Is T AndAlso c.Text = text Then Return DirectCast(c, T)
            Dim inner = Find(Of T)(c, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    Private Function MessageText(f As Form) As String
        Dim field = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(field Is Nothing, Nothing, CStr(field.GetValue(f)))
    End Function

    ''' <summary>Pumps messages until <paramref name="condition"/> holds; False after the timeout.</summary>
    Public Function WaitFor(condition As Func(Of Boolean), Optional milliseconds As Integer = 15000) As Boolean
        Dim watch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If condition() Then Return True
            Thread.Sleep(20)
        Loop While watch.ElapsedMilliseconds < milliseconds
        Return False
    End Function

    ''' <summary>Pumps messages for a while, so that pending invokes and timers run.</summary>
    Public Sub Pump(Optional milliseconds As Integer = 300)
        WaitFor(Function() False, milliseconds)
    End Sub

    ''' <summary>Raises an event of a control or tool strip item through its On... method, as a user's action does.</summary>
    Public Sub Raise(target As Object, method As String, args As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
        Application.DoEvents()
    End Sub

    ''' <summary>A key typed into <paramref name="target"/>.</summary>
    Public Sub Key(target As Control, c As Char)
        Raise(target, "OnKeyPress", New KeyPressEventArgs(c))
    End Sub

    ''' <summary>Opens the main window the way mdlMain.Main does and waits until the list holds <paramref name="count"/> files.</summary>
    Public Function OpenMain(count As Integer) As frmMain
        Dim main As New frmMain
        main.Show()
        Assert.True(WaitFor(Function() main.lvwView.Items.Count = count AndAlso main.GetFileWatcher().EnableRaisingEvents))
        Return main
    End Function

    Public Sub Click(item As ToolStripItem)
        item.PerformClick()
        Application.DoEvents()
    End Sub
End Module

''' <summary>
''' A work folder of card files and settings of their own: the program's registry key is put aside while
''' the test runs and put back afterwards.
''' </summary>
Public Class WorkFolder
    Implements IDisposable

    Public ReadOnly Path As String = IO.Path.Combine(IO.Path.GetTempPath(), "vco-" & Guid.NewGuid().ToString("N"))
    Private Const KeyName As String = "Software\vCardOrganizer\Options"
    Private ReadOnly saved As New Dictionary(Of String, Object)

    Public Sub New()
        Directory.CreateDirectory(Path)
        Using key = Registry.CurrentUser.CreateSubKey(KeyName)
            For Each name In key.GetValueNames()
                saved(name) = key.GetValue(name)
            Next
        End Using
        Registry.CurrentUser.DeleteSubKeyTree(KeyName)
        Using key = Registry.CurrentUser.CreateSubKey(KeyName)
            key.SetValue("WorkingFolder", Path)
            key.SetValue("NewTemplate", Path & ".template.vcf")
        End Using
        Options.LoadOptions()
        vCardDAL.vItem.UTF8ByDefaultOnVersion3 = True
    End Sub

    ''' <summary>Writes a card file with CRLF line ends, its text as UTF-8.</summary>
    Public Function Card(name As String, ParamArray lines() As String) As String
        Dim file As String = IO.Path.Combine(Path, name)
        IO.File.WriteAllText(file, String.Join(vbCrLf, lines) & vbCrLf, New Text.UTF8Encoding(False))
        Return file
    End Function

    Public Function Read(name As String) As vCardDAL.vCardStream
        Return New vCardDAL.vCardStream(IO.Path.Combine(Path, name))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.CurrentUser.DeleteSubKeyTree(KeyName, False)
        Using key = Registry.CurrentUser.CreateSubKey(KeyName)
            For Each pair In saved
                key.SetValue(pair.Key, pair.Value)
            Next
        End Using
        Try
            Directory.Delete(Path, True)
            IO.File.Delete(Path & ".template.vcf")
        Catch ex As IOException
        End Try
    End Sub
End Class

''' <summary>
''' The stand-ins in stubs/ take the place of the file manager, the browser (BROWSER, for xdg-open) and
''' Skype, and record what they were handed in a log of this test run.
''' </summary>
Public Module Stubs
    Public ReadOnly Folder As String = IO.Path.GetFullPath(IO.Path.Combine(IO.Path.GetDirectoryName(New Uri(GetType(Stubs).Assembly.CodeBase).LocalPath), "..", "..", "..", "..", "stubs"))
    Public ReadOnly Log As String = IO.Path.Combine(IO.Path.GetTempPath(), "vco-stubs-" & Guid.NewGuid().ToString("N") & ".log")

    ''' <summary>Puts the stand-ins in place for every process the program starts; called once by Ui.</summary>
    Public Sub Install()
        Environment.SetEnvironmentVariable("PATH", Folder & IO.Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Environment.SetEnvironmentVariable("BROWSER", IO.Path.Combine(Folder, "browser"))
        Environment.SetEnvironmentVariable("VCO_STUB_LOG", Log)
    End Sub

    ''' <summary>Waits for the next line a stand-in records, and returns it.</summary>
    Public Function NextLine() As String
        Dim line As String = Nothing
        Ui.WaitFor(Function()
                       If Not IO.File.Exists(Log) Then Return False
                       Dim lines = IO.File.ReadAllLines(Log)
                       If lines.Length = 0 Then Return False
                       line = lines(0)
                       IO.File.WriteAllLines(Log, lines.Skip(1))
                       Return True
                   End Function)
        Return line
    End Function
End Module

''' <summary>CUPS's PDF printer, which writes each job it is sent into ~/PDF.</summary>
Public Module PdfPrinter
    Private ReadOnly Folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "PDF")

    Public Function Jobs() As String()
        Return If(IO.Directory.Exists(Folder), IO.Directory.GetFiles(Folder), {})
    End Function

    ''' <summary>Waits for a job that is not among <paramref name="before"/>, and returns what pdfinfo says of it.</summary>
    Public Function NextJob(before As String()) As String
        Dim pdf As String = Nothing
        Assert.True(SpinWait.SpinUntil(Function()
                                           pdf = Jobs().Except(before).FirstOrDefault()
                                           Return pdf IsNot Nothing
                                       End Function, 30000))
        Thread.Sleep(1000)
        Dim info = Process.Start(New ProcessStartInfo("pdfinfo", """" & pdf & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}).StandardOutput.ReadToEnd()
        IO.File.Delete(pdf)
        Return info
    End Function
End Module
