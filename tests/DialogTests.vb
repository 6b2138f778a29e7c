Imports System.Windows.Forms
Imports vCardOrganizer.vCardDAL

''' <summary>
''' The dialogs the main window opens: Find, Find Duplicates (and with Shift), Add Formatted Name, Add
''' Phone Prefix, Rename Formatted Name, Flat Field, Settings and About.
''' </summary>
Public Class DialogTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of the class for every test and calls Dispose afterwards, so
    ''' each test gets its own WorkFolder and its own card files.
    ''' </summary>
    Private ReadOnly folder As New WorkFolder

    Public Sub Dispose() Implements IDisposable.Dispose
        folder.Dispose()
    End Sub

    ''' <summary>
    ''' Single throws when no visible form of type T is open or when more than one is, so a dialog
    ''' left open by an earlier step fails the test here.
    ''' </summary>
    Private Shared Function Shown(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Single(Function(f) f.Visible)
    End Function

    ''' <summary>Waits until the dialog's background worker has finished its run.</summary>
    Private Shared Sub AwaitWorker(dialog As Form, field As String, start As Button, Optional failing As Boolean = False)
        ' The worker is read from the dialog's private field by name through reflection. If the
        ' field is renamed, GetField returns Nothing and the GetValue call throws.
        Dim worker = CType(dialog.GetType().GetField(field, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog), System.ComponentModel.BackgroundWorker)
        Dim finished As System.ComponentModel.RunWorkerCompletedEventArgs = Nothing
        ' The handler is attached before the start button is pressed, so even a run that completes
        ' at once is recorded. finished stays Nothing until RunWorkerCompleted fires.
        AddHandler worker.RunWorkerCompleted, Sub(o, e) finished = e
        ' A run that fails shows its error in a message box.
        If failing Then Ui.ExpectMessage()
        start.PerformClick()
        ' The wait allows up to 60000 ms. The next line then requires the completion to carry an
        ' error exactly when the caller passed failing.
        Assert.True(Ui.WaitFor(Function() finished IsNot Nothing, 60000))
        Assert.Equal(failing, finished.Error IsNot Nothing)
    End Sub

    ''' <summary>
    ''' Four cards for the duplicate checks. anna and anne share N, and their phone numbers differ
    ''' only in punctuation. anna and bert share an e-mail differing only in case, and addresses
    ''' differing only in the postal code. carl matches nobody. anna also carries two CATEGORIES
    ''' lines for the Flat Field test.
    ''' </summary>
    Private Sub People()
        folder.Card("anna.vcf", "BEGIN:VCARD", "VERSION:3.0", "N:Alpha;Anna;;;", "FN:Anna Alpha", "TEL:+49 (30) 111-1", "EMAIL:anna@example.org",
                    "ADR:;;Road 1;Town;;1;Land", "CATEGORIES:Work,Friends", "CATEGORIES:Friends, Golf", "END:VCARD")
        folder.Card("anne.vcf", "BEGIN:VCARD", "VERSION:3.0", "N:Alpha;Anna;;;", "FN:Anne", "TEL:+49 30 1111", "EMAIL:other@example.org", "END:VCARD")
        folder.Card("bert.vcf", "BEGIN:VCARD", "VERSION:4.0", "N:Beta;Bert;;;", "TEL;VALUE=uri:tel:+1-555", "EMAIL:ANNA@example.org",
                    "ADR:;;Road 1;Town;;2;Land", "END:VCARD")
        folder.Card("carl.vcf", "BEGIN:VCARD", "VERSION:2.1", "N:Gamma;Carl", "TEL:0049 1", "END:VCARD")
    End Sub

    <Fact>
    Public Sub FindSelectsTheCardsHoldingTheText()
        People()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain(4)
                   Ui.Click(main.ToolStripFind)
                   Dim find = Shown(Of frmFind)()
                   ' The search text is lowercase while the cards hold "Road 1", and both anna and
                   ' bert hold it, so the search has to ignore case.
                   find.txtFindText.Text = "road 1"
                   find.btnFind.PerformClick()
                   Assert.Equal({"anna"}, main.lvwView.SelectedItems.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
                   ' btnCancel serves as the next-match button here. Its first press moves the
                   ' selection from anna to bert. The second press finds nothing further, clears
                   ' the selection and reports that the term was not found.
                   find.btnCancel.PerformClick()
                   Assert.Equal({"bert"}, main.lvwView.SelectedItems.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
                   Ui.ExpectMessage()
                   find.btnCancel.PerformClick()
                   Assert.Empty(main.lvwView.SelectedItems)
                   Assert.Equal("Der Suchbegriff wurde nicht gefunden.", Ui.Messages.Single())
                   find.Close()
                   Ui.Click(main.FindAVCardToolStripMenuItem)
                   ' Reopening after Close must give back the very same frmFind instance, not a
                   ' new one.
                   Assert.Same(find, Shown(Of frmFind)())
               End Sub)
    End Sub

    <Fact>
    Public Sub FindDuplicatesListsPairsSharingAValue()
        People()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain(4)
                   Ui.Click(main.FindDuplicatesToolStripMenuItem)
                   Dim dup = Shown(Of frmFindDuplicates)()
                   Ui.ExpectMessage()
                   ' Pressing start with no field box ticked is expected to produce exactly one
                   ' message.
                   dup.btnStart.PerformClick()
                   Assert.Single(Ui.Messages)
                   dup.chkN.Checked = True
                   dup.chkTEL.Checked = True
                   dup.chkMAIL.Checked = True
                   dup.chkAddress.Checked = True
                   ' With all four boxes ticked, the pairs expected are the ones built in People:
                   ' N and TEL for anna/anne, ADDRESS and EMAIL for anna/bert.
                   AwaitWorker(dup, "_backgroundWorkerAnalize", dup.btnStart)
                   ' The first column joins the file names with commas in no fixed order. So the
                   ' names are sorted inside each row and the rows are sorted, before the
                   ' comparison with the expected list.
                   Dim rows = Function() dup.lvwView.Items.Cast(Of ListViewItem).Select(Function(i) String.Join(",", i.Text.Split(","c).OrderBy(Function(n) n)) & " " & i.SubItems(1).Text).OrderBy(Function(r) r).ToArray()
                   Assert.Equal({"anna.vcf,anne.vcf N", "anna.vcf,anne.vcf TEL", "anna.vcf,bert.vcf ADDRESS", "anna.vcf,bert.vcf EMAIL"}, rows())

                   dup.lvwView.FocusedItem = dup.lvwView.Items(0)
                   ' OnDoubleClick is protected, so it is raised by name. Opening the focused pair
                   ' is expected to leave two child forms registered with frmMain.
                   Ui.Raise(dup.lvwView, "OnDoubleClick", EventArgs.Empty)
                   Assert.Equal(2, frmMain.ChildForms.Count)
                   ' Delete on the focused row removes only that row: four rows become three.
                   Ui.Raise(dup.lvwView, "OnKeyUp", New KeyEventArgs(Keys.Delete))
                   Assert.Equal(3, dup.lvwView.Items.Count)

                   ' The first of the two messages queued here is answered Yes.
                   Ui.ExpectMessage(DialogResult.Yes)
                   Ui.ExpectMessage()
                   dup.btnMerge.PerformClick()
                   ' Messages still holds the one from the empty start earlier in the test.
                   ' Subtracting one leaves the two raised by the merge.
                   Assert.Equal(2, Ui.Messages.Count - 1)
                   ' All four card files are still in the folder after the merge.
                   Assert.Equal(4, Directory.GetFiles(folder.Path).Length)
               End Sub)
    End Sub

    <Fact>
    Public Sub FindDuplicatesOfOneCardInAFolder()
        People()
        ' The sibling folder lies outside the work folder. It holds a copy of anne under another
        ' name plus bert unchanged. The Finally below deletes it even when an assertion fails.
        Dim other = folder.Path & ".other"
        Directory.CreateDirectory(other)
        File.Copy(Path.Combine(folder.Path, "anne.vcf"), Path.Combine(other, "copy.vcf"))
        File.Copy(Path.Combine(folder.Path, "bert.vcf"), Path.Combine(other, "bert.vcf"))
        Try
            Ui.Run(Sub()
                       Dim main = Ui.OpenMain(4)
                       ' The click handler is private, so it is invoked through reflection. The
                       ' dialog it shows must be the same instance that GetFindDuplicatesPlusForm
                       ' returns.
                       main.GetType().GetMethod("OnFindDuplicatesPlusClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, {main, EventArgs.Empty})
                       Dim dup = Shown(Of frmFindDuplicatesPlus)()
                       Assert.Same(main.GetFindDuplicatesPlusForm(), dup)
                       Assert.Equal(folder.Path, dup.txtWorkingFolder.Text)
                       ' anna.vcf becomes the card whose duplicates are searched for, and the
                       ' source box must then show its full path.
                       Ui.ExpectFile(Path.Combine(folder.Path, "anna.vcf"))
                       dup.btnvCardSource.PerformClick()
                       Assert.Equal(Path.Combine(folder.Path, "anna.vcf"), dup.txtvCardSource.Text)
                       dup.NameCheckBox.Checked = True
                       ' Searched against the work folder by name, only anne is reported. anna's
                       ' own file is not listed as its duplicate.
                       AwaitWorker(dup, "_backgroundWorkerAnalize", dup.btnStart)
                       Assert.Equal({"anna.vcf - anne.vcf Name"}, dup.lvwView.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text).ToArray())
                       Ui.ExpectDialog(Of FolderBrowserDialog)(Sub(d) d.SelectedPath = other)
                       dup.btnSelectFolder.PerformClick()
                       Assert.Equal(other, dup.txtWorkingFolder.Text)
                       dup.chkMAIL.Checked = True
                       ' The search now runs in the other folder with Name still ticked and eMail
                       ' added. copy.vcf matches on name, and bert on the e-mail differing only in
                       ' case. The rows are sorted because their order is not fixed.
                       AwaitWorker(dup, "_backgroundWorkerAnalize", dup.btnStart)
                       Assert.Equal({"anna.vcf - bert.vcf eMail", "anna.vcf - copy.vcf Name"}, dup.lvwView.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text).OrderBy(Function(r) r).ToArray())
                       dup.lvwView.FocusedItem = dup.lvwView.Items(0)
                       ' Enter on the focused row opens the pair, just as a double-click does in
                       ' the other dialog.
                       Ui.Raise(dup.lvwView, "OnKeyUp", New KeyEventArgs(Keys.Enter))
                       Assert.Equal(2, frmMain.ChildForms.Count)
                       Ui.Raise(dup.lvwView, "OnKeyUp", New KeyEventArgs(Keys.Delete))
                       Assert.Single(dup.lvwView.Items)
                   End Sub)
        Finally
            Directory.Delete(other, True)
        End Try
    End Sub

    ''' <summary>Opens a Tools dialog from its menu item, lets <paramref name="use"/> fill it, starts it and waits for its worker.</summary>
    Private Shared Sub RunTool(Of T As Form)(item As ToolStripItem, use As Action(Of T), Optional failing As Boolean = False)
        Ui.ExpectForm(Of T)(Sub(dialog)
                                use(dialog)
                                ' btnStart is read as a non-public instance property, so every
                                ' tool dialog driven through RunTool needs a button under that
                                ' name and a worker in a field called _backgroundWorker.
                                AwaitWorker(dialog, "_backgroundWorker", CType(GetType(T).GetProperty("btnStart", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog), Button), failing)
                                dialog.Close()
                            End Sub)
        Ui.Click(item)
    End Sub

    <Fact>
    Public Sub AddFormattedNameBuildsFnFromN()
        People()
        ' dora has a middle name, so the three formats can be told apart by word order.
        folder.Card("dora.vcf", "BEGIN:VCARD", "VERSION:3.0", "N:Delta;Dora;Dee;;", "END:VCARD")
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain(5)
                   ' carl's write time is kept to show that the run leaves its file untouched and
                   ' its FN empty.
                   Dim carl = File.GetLastWriteTimeUtc(Path.Combine(folder.Path, "carl.vcf"))
                   ' Format 1 puts the last name, the separator, then the first name. With
                   ' overwrite off, bert gets an FN built this way, while anne keeps its own
                   ' "Anne".
                   RunTool(Of frmAddFormattedName)(main.AddFormattedNameToolStripMenuItem, Sub(d) d.lstFormat.SelectedIndex = 1)
                   ' The expected separator comes from StringLookup, not from a literal, so the
                   ' assertion follows whatever text that lookup returns.
                   Dim sep = Resources2.StringLookup.GetString(242111835 << 4 Xor -421182690)
                   Assert.Equal("Beta" & sep & "Bert", folder.Read("bert.vcf").GetFN())
                   Assert.Equal("Anne", folder.Read("anne.vcf").GetFN())
                   Assert.Equal("", folder.Read("carl.vcf").GetFN())
                   Assert.Equal(carl, File.GetLastWriteTimeUtc(Path.Combine(folder.Path, "carl.vcf")))
                   ' With overwrite ticked, anne's existing FN is rebuilt from N. It must start
                   ' with the last name Alpha and end with the first name Anna.
                   RunTool(Of frmAddFormattedName)(main.AddFormattedNameToolStripMenuItem, Sub(d) d.chkOverwrite.Checked = True)
                   Assert.StartsWith("Alpha", folder.Read("anne.vcf").GetFN())
                   Assert.EndsWith("Anna", folder.Read("anne.vcf").GetFN())
                   Dim space = Resources2.StringLookup.GetString(391816856 Xor 391815934)
                   ' Format 0 gives first, middle, last, and format 2 gives last, first, middle.
                   ' In both, the parts are joined by the value held in space.
                   RunTool(Of frmAddFormattedName)(main.AddFormattedNameToolStripMenuItem, Sub(d) d.lstFormat.SelectedIndex = 0)
                   Assert.Equal("Dora" & space & "Dee" & space & "Delta", folder.Read("dora.vcf").GetFN())
                   RunTool(Of frmAddFormattedName)(main.AddFormattedNameToolStripMenuItem, Sub(d) d.lstFormat.SelectedIndex = 2)
                   Assert.Equal("Delta" & space & "Dora" & space & "Dee", folder.Read("dora.vcf").GetFN())
               End Sub)
    End Sub

    <Fact>
    Public Sub AddPhonePrefixAddsAndRemovesIt()
        People()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain(4)
                   ' Collects the TEL values of a file's first card as read back from disk, so
                   ' every check sees what the run wrote.
                   Dim tels = Function(name As String) folder.Read(name).vCardCollection(0).vitems.Cast(Of vItem).Where(Function(i) i.type = Types.TEL).Select(Function(i) i.GetStringValue()).ToArray()
                   ' In add mode, "+" is the no-prefix marker. anna's number, which starts with
                   ' "+", is left alone, carl's gets "+1 ". With URI values not skipped, bert's
                   ' tel: value is prefixed as well.
                   RunTool(Of frmAddPhonePref)(main.AddPhonePrefixToolStripMenuItem,
                                               Sub(d)
                                                   d.rdoAdd.Checked = True
                                                   d.txtAddPrefix.Text = "+1 "
                                                   d.txtNoPrefix.Text = "+"
                                                   d.chkSkipUri.Checked = False
                                               End Sub)
                   Assert.Equal({"+49 (30) 111-1"}, tels("anna.vcf"))
                   Assert.Equal({"+1 0049 1"}, tels("carl.vcf"))
                   Assert.Equal({"+1 tel:+1-555"}, tels("bert.vcf"))
                   ' Remove mode strips the "+1 " added before from carl. bert's value also starts
                   ' with "+1 " now, but it is a URI value and these are skipped, so it stays.
                   ' anna's "+49" number is untouched.
                   RunTool(Of frmAddPhonePref)(main.AddPhonePrefixToolStripMenuItem,
                                               Sub(d)
                                                   d.rdoRem.Checked = True
                                                   d.chkSkipUri.Checked = True
                                               End Sub)
                   Assert.Equal({"0049 1"}, tels("carl.vcf"))
                   Assert.Equal({"+1 tel:+1-555"}, tels("bert.vcf"))
                   Assert.Equal({"+49 (30) 111-1"}, tels("anna.vcf"))
                   ' An empty no-prefix text exempts no number, so even anna's "+" number gets the
                   ' "0" in front.
                   RunTool(Of frmAddPhonePref)(main.AddPhonePrefixToolStripMenuItem,
                                               Sub(d)
                                                   d.rdoAdd.Checked = True
                                                   d.txtAddPrefix.Text = "0"
                                                   d.txtNoPrefix.Text = ""
                                               End Sub)
                   Assert.Equal({"0+49 (30) 111-1"}, tels("anna.vcf"))
                   Assert.Equal({"00049 1"}, tels("carl.vcf"))
               End Sub)
    End Sub

    <Fact>
    Public Sub ToolsShowWhyARunFailed()
        People()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain(4)
                   ' Moving the work folder away after the main window has loaded makes every run
                   ' below fail. Each one is awaited with failing set to True.
                   Directory.Move(folder.Path, folder.Path & ".away")
                   Try
                       RunTool(Of frmAddFormattedName)(main.AddFormattedNameToolStripMenuItem, Sub(d)
                                                                                            End Sub, True)
                       RunTool(Of frmAddPhonePref)(main.AddPhonePrefixToolStripMenuItem, Sub(d) d.rdoAdd.Checked = True, True)
                       RunTool(Of frmRenameFormattedName)(main.RenameFormattedNameToolStripMenuItem, Sub(d)
                                                                                                  End Sub, True)
                       RunTool(Of frmFlatField)(main.FlatFieldToolStripMenuItem, Sub(d)
                                                                              End Sub, True)
                       Ui.Click(main.FindDuplicatesToolStripMenuItem)
                       Dim dup = Shown(Of frmFindDuplicates)()
                       dup.chkN.Checked = True
                       AwaitWorker(dup, "_backgroundWorkerAnalize", dup.btnStart, True)
                       ' Five messages are expected: one from each of the four tools and one from
                       ' the duplicate search. Each of them has to name the missing folder's path.
                       Assert.Equal(5, Ui.Messages.Count)
                       Assert.All(Ui.Messages, Sub(m) Assert.Contains(folder.Path, m))
                   Finally
                       ' The folder is moved back even when an assertion fails, so the path exists
                       ' again for the cleanup.
                       Directory.Move(folder.Path & ".away", folder.Path)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub RenameFormattedNameNamesFilesAfterTheirFn()
        People()
        ' two.vcf holds two cards with different FNs. Together with bert and carl, which have no
        ' FN, it shows that only files with one card carrying an FN are renamed.
        folder.Card("two.vcf", "BEGIN:VCARD", "VERSION:3.0", "FN:One", "END:VCARD", "BEGIN:VCARD", "VERSION:3.0", "FN:Two", "END:VCARD")
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain(5)
                   RunTool(Of frmRenameFormattedName)(main.RenameFormattedNameToolStripMenuItem, Sub(d)
                                                                                              End Sub)
                   ' The names are compared in ordinal order, so upper-case file names sort before
                   ' lower-case ones.
                   Assert.Equal({"Anna Alpha.vcf", "Anne.vcf", "bert.vcf", "carl.vcf", "two.vcf"}, Directory.GetFiles(folder.Path).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray())
                   ' The main list is polled, not read at once, because it catches up with the
                   ' renames after the run. If it never matches, the texts it shows are reported.
                   Assert.True(Ui.WaitFor(Function() main.lvwView.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(t) t, StringComparer.Ordinal).SequenceEqual({"Anna Alpha", "Anne", "bert", "carl", "two"})), String.Join(",", main.lvwView.Items.Cast(Of ListViewItem).Select(Function(i) i.Text)))
               End Sub)
    End Sub

    <Fact>
    Public Sub FlatFieldMergesCategories()
        People()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain(4)
                   Dim anne = File.GetLastWriteTimeUtc(Path.Combine(folder.Path, "anne.vcf"))
                   ' The dialog must open with CATEGORIES chosen. The run then folds anna's two
                   ' CATEGORIES lines into one, joined by commas, with the repeated Friends
                   ' dropped and the space before Golf gone.
                   RunTool(Of frmFlatField)(main.FlatFieldToolStripMenuItem, Sub(d) Assert.Equal("CATEGORIES", d.cboFlatField.Text))
                   Dim categories = folder.Read("anna.vcf").vCardCollection(0).vitems.Cast(Of vItem).Where(Function(i) i.type = Types.CATEGORIES).Select(Function(i) i.GetValue(0)).ToArray()
                   Assert.Equal({"Work,Friends,Golf"}, categories)
                   ' anne has no CATEGORIES, and its write time must not change, so a file with
                   ' nothing to merge is not rewritten.
                   Assert.Equal(anne, File.GetLastWriteTimeUtc(Path.Combine(folder.Path, "anne.vcf")))
               End Sub)
    End Sub
    <Fact>
    Public Sub SettingsAreCheckedAppliedAndKept()
        People()
        Dim other = folder.Path & ".other"
        Directory.CreateDirectory(other)
        ' A second work folder holding one card, and a template file beside it. Both are removed
        ' in Finally.
        File.Copy(Path.Combine(folder.Path, "anna.vcf"), Path.Combine(other, "anna.vcf"))
        Dim template = other & "-template.vcf"
        File.WriteAllText(template, "BEGIN:VCARD" & vbCrLf & "VERSION:3.0" & vbCrLf & "N:;;;;" & vbCrLf & "END:VCARD" & vbCrLf)
        Try
            Ui.Run(Sub()
                       Dim main = Ui.OpenMain(4)
                       Ui.ExpectForm(Of frmSettings)(
                           Sub(d)
                               ' The starting values are the folder and template held in Options
                               ' and a window size of 556 by 463.
                               Assert.Equal({folder.Path, Options.newtemplate.FullName, "556", "463"}, {d.txtWorkingFolder.Text, d.txtNewvCardTemplate.Text, d.txtWidth.Text, d.txtHeight.Text})
                               Assert.Equal({True, True, True, False}, {d.chkUTF8ByDefaultOnVersion3.Checked, d.chkShowUnknownParameters.Checked, d.chkKeepCustomUpperCase.Checked, d.chkAddNewLineToImages.Checked})
                               d.txtWidth.Text = "700"
                               ' Cancel must drop the width change. The next opening checks that
                               ' 556 is still shown.
                               d.btnCancel.PerformClick()
                           End Sub)
                       Ui.Click(main.SettingsToolStripMenuItem)
                       Ui.ExpectForm(Of frmSettings)(
                           Sub(d)
                               Assert.Equal("556", d.txtWidth.Text)
                               ' A working folder that does not exist is refused with a message,
                               ' and Options keeps the old folder.
                               d.txtWorkingFolder.Text = Path.Combine(other, "missing")
                               Ui.ExpectMessage()
                               d.btnOk.PerformClick()
                               Assert.Equal(folder.Path, Options.workFolder.FullName)
                               Ui.ExpectDialog(Of FolderBrowserDialog)(Sub(b) b.SelectedPath = other)
                               d.btnSelectFolder.PerformClick()
                               Assert.Equal(other, d.txtWorkingFolder.Text)
                               ' A template path that does not exist is refused the same way. This
                               ' is the second message checked after the dialog.
                               d.txtNewvCardTemplate.Text = Path.Combine(other, "none.vcf")
                               Ui.ExpectMessage()
                               d.btnOk.PerformClick()
                               Assert.Equal(folder.Path, Options.workFolder.FullName)
                               Ui.ExpectFile(template)
                               d.btnNewvCardTemplate.PerformClick()
                               Assert.Equal(template, d.txtNewvCardTemplate.Text)
                               ' A width of 100 comes back as 160 in Options, while the height of
                               ' 600 is kept as entered.
                               d.txtWidth.Text = "100"
                               d.txtHeight.Text = "600"
                               d.chkAddNewLineToImages.Checked = True
                               d.btnOk.PerformClick()
                           End Sub)
                       Ui.Click(main.SettingsToolStripMenuItem)
                       Assert.EndsWith("does not exist.", Ui.Messages(0))
                       Assert.EndsWith("cannot be found.", Ui.Messages(1))
                       Assert.Equal((other, template, 160, 600, True), (Options.workFolder.FullName, Options.newtemplate.FullName, Options.VcardWindowWidth, Options.VcardWindowHeight, Options.AddNewLineToImages))
                       ' With the other folder now the work folder, the main list settles on its
                       ' single card.
                       Assert.True(Ui.WaitFor(Function() main.lvwView.Items.Count = 1))
                       Ui.ExpectForm(Of frmSettings)(
                           Sub(d)
                               ' Reset restores 556 by 463 in the boxes, and OK stores those
                               ' values.
                               d.btnReset.PerformClick()
                               Assert.Equal({"556", "463"}, {d.txtWidth.Text, d.txtHeight.Text})
                               d.btnOk.PerformClick()
                           End Sub)
                       Ui.Click(main.SettingsToolStripMenuItem)
                       ' After the main window closes, LoadOptions reads back the folder, the
                       ' template, the reset width and the image-line flag. This shows they were
                       ' kept beyond the session.
                       main.Close()
                       Assert.False(main.Visible)
                       Options.LoadOptions()
                       Assert.Equal((other, template, 556, True), (Options.workFolder.FullName, Options.newtemplate.FullName, Options.VcardWindowWidth, Options.AddNewLineToImages))
                   End Sub)
        Finally
            Directory.Delete(other, True)
            File.Delete(template)
        End Try
    End Sub

    <Fact>
    Public Sub AboutShowsTheTrialAndRefusesAKeyThatDoesNotValidate()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain(0)
                   Ui.ExpectForm(Of frmAbout)(Sub(d)
                                                  ' The version label is built from the version of
                                                  ' frmMain's assembly.
                                                  Assert.Equal("vCard Organizer version " & GetType(frmMain).Assembly.GetName().Version.ToString(), d.LabelVersion.Text)
                                                  ' While unregistered, the trial label and the key
                                                  ' box are visible and the user name can be edited.
                                                  Assert.True(d.lblTrial.Visible AndAlso d.txtKey.Visible AndAlso Not d.txtUser.ReadOnly)
                                                  d.txtUser.Text = "Jane Roe"
                                                  ' A key built from the user name must not validate.
                                                  ' After OK, the registration fields in Options stay
                                                  ' empty and LicenseValidator still reports the
                                                  ' program as unregistered.
                                                  d.txtKey.Text = Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("Jane RoeJane Roe"))
                                                  d.btnOK.PerformClick()
                                              End Sub)
                   Ui.Click(main.AboutVCardOrganizerToolStripMenuItem)
                   Assert.Equal(("", ""), (Options.RegisteredTo, Options.RegisteredKey))
                   Assert.False(Licensing.LicenseValidator.IsRegistered())
               End Sub)
    End Sub
End Class
