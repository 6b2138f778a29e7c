Imports System.Threading
Imports System.Windows.Forms
Imports vCardOrganizer.vCardDAL

''' <summary>
''' The main window on a work folder: listing, filter, watcher, views, clipboard, delete, merge, split,
''' new card, file manager, printing, backup and restore, help, and closing.
''' </summary>
Public Class MainWindowTests
    Implements IDisposable

    Private ReadOnly folder As New WorkFolder

    Public Sub Dispose() Implements IDisposable.Dispose
        folder.Dispose()
    End Sub

    ''' <summary>
    ''' Three files: a 2.1 card with a quoted-printable name, three phone numbers and an email
    ''' address; one file holding a 3.0 card and a 4.0 card; and one file that is not a card at all.
    ''' </summary>
    Private Sub ThreeFiles()
        folder.Card("hans.vcf", "BEGIN:VCARD", "VERSION:2.1", "N;CHARSET=UTF-8;ENCODING=QUOTED-PRINTABLE:=C3=84rger;Hans",
                    "TEL;WORK;VOICE:+49 30 1234", "TEL;CELL:+49 170 555", "TEL;PREF;HOME:+49 30 999", "EMAIL;INTERNET:hans@example.org", "END:VCARD")
        folder.Card("multi.vcf", "BEGIN:VCARD", "VERSION:3.0", "N:Dupont;Françoise;;;", "FN:Françoise Dupont", "END:VCARD",
                    "BEGIN:VCARD", "VERSION:4.0", "N:Müller;Jürgen;;;", "END:VCARD")
        folder.Card("bad.vcf", "this is no card")
    End Sub

    ''' <summary>
    ''' Single throws when no row, or more than one row, carries the name, so a missing or
    ''' duplicated row fails the test here.
    ''' </summary>
    Private Function Row(main As frmMain, name As String) As ListViewItem
        Return main.lvwView.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = name)
    End Function

    <Fact>
    Public Sub StartsOnAFolderAndListsItsCards()
        ThreeFiles()
        ' Runs the start twice: once with the folder as the argument and once with no arguments.
        ' Both passes must produce the same listing.
        For Each args In {({folder.Path}), (New String() {})}
            Dim title As String = Nothing, rows As String()() = Nothing, icons As Integer() = Nothing
            Ui.Run(Sub()
                       Ui.ExpectForm(Of frmMain)(
                           Sub(main)
                               ' Three rows and an empty status label are taken as the sign that
                               ' loading has finished.
                               Ui.WaitFor(Function() main.lvwView.Items.Count = 3 AndAlso main.ToolStripStatusLabel.Text = "")
                               title = main.Text
                               Dim sorted = main.lvwView.Items.Cast(Of ListViewItem).OrderBy(Function(i) i.Text).ToArray()
                               rows = sorted.Select(Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray()).ToArray()
                               icons = sorted.Select(Function(i) i.ImageIndex).ToArray()
                               main.Close()
                           End Sub)
                       ' The form handler is registered before Main shows the window. The handler
                       ' reads the window's state and then closes it.
                       mdlMain.Main(args)
                   End Sub)
            Dim ver = GetType(frmMain).Assembly.GetName().Version
            Assert.Contains(" v." & ver.Major & "." & ver.Minor, title)
            ' A file that cannot be read still gets a row, holding its name and empty values. Each
            ' row carries eight values although only four columns are visible, so the sub-items
            ' cover hidden columns too.
            Assert.Equal({"bad", "", "", "", "", "", "", ""}, rows(0))
            Assert.Equal({"hans", "Ärger; Hans", "+49 30 1234", "+49 30 999", "+49 30 1234", "+49 30 999", "+49 170 555", "hans@example.org"}, rows(1))
            Assert.Equal("multi", rows(2)(0))
            ' In name order, the icons are: the unreadable file 4, the single card 0, the two-card
            ' file 1.
            Assert.Equal({4, 0, 1}, icons)
        Next
    End Sub

    <Fact>
    Public Sub FilterShowsOnlyFilesStartingWithItsText()
        ThreeFiles()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain(3)
                   main.txtFilter.Text = "h"
                   ' Pressing Enter in the filter box applies the filter, and so does the toolbar
                   ' button below. Only files whose names start with the text stay listed.
                   Ui.Key(main.txtFilter.Control, ControlChars.Cr)
                   Assert.True(Ui.WaitFor(Function() main.lvwView.Items.Count = 1))
                   Assert.Equal("hans", main.lvwView.Items(0).Text)
                   main.txtFilter.Text = "m"
                   Ui.Click(main.ToolStripFilter)
                   Assert.True(Ui.WaitFor(Function() main.lvwView.Items.Count = 1 AndAlso main.lvwView.Items(0).Text = "multi"))
                   main.txtFilter.Text = ""
                   ' A file written while the filter is cleared shows up after Refresh, making
                   ' four rows.
                   folder.Card("new.vcf", "BEGIN:VCARD", "VERSION:3.0", "FN:New", "END:VCARD")
                   Ui.Click(main.ToolStripRefresh)
                   Assert.True(Ui.WaitFor(Function() main.lvwView.Items.Count = 4))
               End Sub)
    End Sub

    <Fact>
    Public Sub WatcherFollowsTheFolder()
        ThreeFiles()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain(3)
                   ' A file moved in arrives whole, as a copy from a file manager does.
                   File.Move(folder.Card("../" & Path.GetFileName(folder.Path) & ".added", "BEGIN:VCARD", "VERSION:3.0", "N:Added;Anna;;;", "END:VCARD"), Path.Combine(folder.Path, "added.vcf"))
                   Assert.True(Ui.WaitFor(Function() main.lvwView.Items.Cast(Of ListViewItem).Any(Function(i) i.Text = "added")), "added")
                   ' Overwriting the file in place must update the name column of its existing
                   ' row.
                   folder.Card("added.vcf", "BEGIN:VCARD", "VERSION:3.0", "N:Changed;Anna;;;", "END:VCARD")
                   Assert.True(Ui.WaitFor(Function() main.lvwView.Items.Cast(Of ListViewItem).Any(Function(i) i.Text = "added" AndAlso i.SubItems(1).Text = "Changed; Anna")), "changed")
                   File.Move(Path.Combine(folder.Path, "added.vcf"), Path.Combine(folder.Path, "renamed.vcf"))
                   ' A rename must replace the row under its new name, not add a second one. The
                   ' failure message lists the rows the list shows at that moment.
                   Assert.True(Ui.WaitFor(Function() main.lvwView.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(t) t).SequenceEqual({"bad", "hans", "multi", "renamed"})), String.Join(",", main.lvwView.Items.Cast(Of ListViewItem).Select(Function(i) i.Text)))
                   File.Delete(Path.Combine(folder.Path, "renamed.vcf"))
                   Assert.True(Ui.WaitFor(Function() main.lvwView.Items.Count = 3), "deleted")
               End Sub)
    End Sub

    <Fact>
    Public Sub ViewsColumnsAndSorting()
        ThreeFiles()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain(3)
                   ' Each view menu item switches the list to its view and shows itself as
                   ' checked.
                   For Each pair In {(main.mnuTitles, View.LargeIcon), (main.mnuIcons, View.SmallIcon), (main.mnuList, View.List), (main.mnuDetails, View.Details)}
                       Ui.Click(pair.Item1)
                       Assert.Equal(pair.Item2, main.lvwView.View)
                       Assert.True(pair.Item1.Checked)
                   Next
                   Assert.Equal({"Name", "Fullname", "Phone", "Email"}, main.lvwView.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text).ToArray())
                   ' fileCol4 toggles the Fax column and fileCol1 toggles Fullname. Each toggle is
                   ' clicked twice, which restores the starting columns.
                   Ui.Click(main.fileCol4)
                   Assert.Contains(main.lvwView.Columns.Cast(Of ColumnHeader), Function(c) c.Text = "Fax")
                   Ui.Click(main.fileCol4)
                   Ui.Click(main.fileCol1)
                   Assert.DoesNotContain(main.lvwView.Columns.Cast(Of ColumnHeader), Function(c) c.Text = "Fax" OrElse c.Text = "Fullname")
                   Ui.Click(main.fileCol1)

                   ' Column clicks are raised through OnColumnClick. The first click sorts
                   ' ascending, and a second click on the same column reverses the order.
                   Dim clickColumn = Sub(i As Integer) Ui.Raise(main.lvwView, "OnColumnClick", New ColumnClickEventArgs(i))
                   Dim names = Function() main.lvwView.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
                   clickColumn(0)
                   Assert.Equal({"bad", "hans", "multi"}, names())
                   clickColumn(0)
                   Assert.Equal({"multi", "hans", "bad"}, names())
                   Assert.Equal(SortOrder.Descending, main.lvwView.SortOrder)

                   ' A hidden column shown after the watcher added a row and the list was reloaded keeps its width.
                   folder.Card("new.vcf", "BEGIN:VCARD", "VERSION:3.0", "FN:New", "END:VCARD")
                   Assert.True(Ui.WaitFor(Function() main.lvwView.Items.Count = 4))
                   ' Applying the filter reloads the list after the watcher added a row. This sets
                   ' up the width check below.
                   main.txtFilter.Text = "n"
                   Ui.Click(main.ToolStripFilter)
                   Assert.True(Ui.WaitFor(Function() main.lvwView.Items.Count = 1))
                   Ui.Click(main.fileCol4)
                   Assert.True(main.lvwView.Columns.Cast(Of ColumnHeader).Single(Function(c) c.Text = "Fax").Width > 0)
               End Sub)
    End Sub

    <Fact>
    Public Sub CopyPasteAndDropCardFiles()
        ThreeFiles()
        ' A sibling folder outside the work folder, deleted in Finally. Path.Combine with a single
        ' argument returns that argument unchanged.
        Dim outside = Path.Combine(folder.Path & ".in")
        Directory.CreateDirectory(outside)
        Try
            Dim anna = Path.Combine(outside, "anna.vcf"), note = Path.Combine(outside, "note.txt"), hans = Path.Combine(outside, "hans.vcf")
            File.WriteAllText(anna, "BEGIN:VCARD" & vbCrLf & "VERSION:3.0" & vbCrLf & "FN:Anna" & vbCrLf & "END:VCARD" & vbCrLf)
            File.WriteAllText(note, "text")
            File.WriteAllText(hans, "BEGIN:VCARD" & vbCrLf & "VERSION:3.0" & vbCrLf & "FN:Other Hans" & vbCrLf & "END:VCARD" & vbCrLf)
            Ui.Run(Sub()
                       Dim main = Ui.OpenMain(3)
                       Row(main, "hans").Selected = True
                       Row(main, "multi").Selected = True
                       Ui.Click(main.CopyToolStripMenuItem)
                       ' Copy puts the full paths of the selected files on the clipboard as a
                       ' file-drop list.
                       Dim copied = CType(Clipboard.GetDataObject().GetData(DataFormats.FileDrop), String())
                       Assert.Equal({"hans.vcf", "multi.vcf"}, copied.Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
                       ' Pasted back into their own folder, the files are left as they are.
                       Ui.Click(main.mnuPaste)
                       ' The two-card file still holds two cards, so the paste neither rewrote nor
                       ' doubled it.
                       Assert.Equal(2, folder.Read("multi.vcf").vCardCollection.Count)

                       Dim data As New DataObject
                       ' One card file and one non-card file are pasted together. The card is
                       ' copied in, giving a fourth row. The text file is refused with a single
                       ' message that names it.
                       data.SetData(DataFormats.FileDrop, True, {anna, note})
                       Clipboard.SetDataObject(data, True)
                       Ui.ExpectMessage()
                       Ui.Click(main.mnuPaste)
                       Assert.True(Ui.WaitFor(Function() main.lvwView.Items.Count = 4))
                       Assert.Contains(note, Ui.Messages.Single())
                       Assert.False(File.Exists(Path.Combine(folder.Path, "note.txt")))

                       ' A dropped file whose name already exists prompts a question, which is
                       ' answered Yes so the file is replaced. The new card has only FN, so its
                       ' row's second column becomes empty.
                       Ui.ExpectMessage(DialogResult.Yes)
                       Dim drop As New DataObject(DataFormats.FileDrop, New String() {hans})
                       ' The drop is raised through OnDragDrop with a copy effect.
                       Ui.Raise(main.lvwView, "OnDragDrop", New DragEventArgs(drop, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                       Assert.True(Ui.WaitFor(Function() Row(main, "hans").SubItems(1).Text = ""))
                       Assert.Equal("Other Hans", folder.Read("hans.vcf").GetFN())
                   End Sub)
        Finally
            Directory.Delete(outside, True)
        End Try
    End Sub

    <Fact>
    Public Sub DeleteRemovesSelectedFilesAfterConfirmation()
        ThreeFiles()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain(3)
                   ' With nothing selected, Delete only shows a message. Answering No then keeps
                   ' the files, and Yes deletes the two selected ones. That makes three messages
                   ' in all.
                   Ui.ExpectMessage()
                   Ui.Click(main.DeleteToolStripMenuItem)
                   Assert.Equal(3, Directory.GetFiles(folder.Path).Length)
                   Row(main, "bad").Selected = True
                   Row(main, "multi").Selected = True
                   Ui.ExpectMessage(DialogResult.No)
                   Ui.Click(main.DeleteToolStripMenuItem)
                   Assert.Equal(3, Directory.GetFiles(folder.Path).Length)
                   Ui.ExpectMessage(DialogResult.Yes)
                   Ui.Click(main.DeleteToolStripMenuItem)
                   Assert.Equal({"hans.vcf"}, Directory.GetFiles(folder.Path).Select(Function(f) Path.GetFileName(f)).ToArray())
                   Assert.True(Ui.WaitFor(Function() main.lvwView.Items.Count = 1))
                   Assert.Equal(3, Ui.Messages.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub MergeJoinsTheSelectedFiles()
        ThreeFiles()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain(3)
                   Row(main, "hans").Selected = True
                   ' Merging a single file is refused with one message.
                   Ui.ExpectMessage()
                   Ui.Click(main.MergeToolStripMenuItem1)
                   Assert.Single(Ui.Messages)
                   Row(main, "multi").Selected = True
                   ' ExpectInput answers the prompt for the new file's name. The merged file holds
                   ' the one card from hans.vcf plus the two cards from multi.vcf, and it adds a
                   ' row.
                   Ui.ExpectInput("together")
                   Ui.Click(main.MergeToolStripMenuItem1)
                   Dim merged = folder.Read("together.vcf")
                   Assert.Equal(3, merged.vCardCollection.Count)
                   Assert.True(Ui.WaitFor(Function() main.lvwView.Items.Count = 4))

                   Row(main, "hans").Selected = True
                   Row(main, "bad").Selected = True
                   Ui.ExpectInput("together")
                   ' The merge name is taken, so a question about overwriting is answered No. The
                   ' existing three-card file must stay untouched.
                   Ui.ExpectMessage(DialogResult.No)
                   Ui.Click(main.MergeToolStripMenuItem1)
                   Assert.Contains("together.vcf already exists", Ui.Messages.Last())
                   Assert.Equal(3, folder.Read("together.vcf").vCardCollection.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub SplitWritesOneFilePerCard()
        ThreeFiles()
        ' Two cards that have neither N nor FN, to exercise the fallback file names.
        folder.Card("nameless.vcf", "BEGIN:VCARD", "VERSION:3.0", "NOTE:first", "END:VCARD", "BEGIN:VCARD", "VERSION:3.0", "NOTE:second", "END:VCARD")
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain(4)
                   ' Split with no selection only shows a message.
                   Ui.ExpectMessage()
                   Ui.Click(main.SplitToolStripMenuItem)
                   Assert.Single(Ui.Messages)
                   Row(main, "multi").Selected = True
                   Row(main, "nameless").Selected = True
                   Row(main, "hans").Selected = True
                   Ui.Click(main.SplitToolStripMenuItem)
                   ' Eight rows: the four originals are kept, and four new files are added. A
                   ' single-card file such as hans.vcf adds none. The selection is cleared
                   ' afterwards.
                   Assert.True(Ui.WaitFor(Function() main.lvwView.Items.Count = 8 AndAlso main.lvwView.SelectedItems.Count = 0))
                   ' Ordinal sorting puts upper-case names before lower-case ones, so the expected
                   ' order does not depend on the culture.
                   Dim names = Directory.GetFiles(folder.Path).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray()
                   ' New files are named after FN, or after N joined as family then given name
                   ' when FN is missing. Cards without either take the source name plus " - " and
                   ' an index counting from 0.
                   Assert.Equal({"Françoise Dupont.vcf", "Müller Jürgen.vcf", "bad.vcf", "hans.vcf", "multi.vcf", "nameless - 0.vcf", "nameless - 1.vcf", "nameless.vcf"}, names)
                   Assert.Equal("Müller Jürgen", folder.Read("Müller Jürgen.vcf").vCardCollection(0).GetN())
               End Sub)
    End Sub

    <Fact>
    Public Sub OpensEditorsAndRefusesToCloseWhileOneIsOpen()
        ThreeFiles()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain(3)
                   ' With everything selected, opening uses only the focused row, so one editor
                   ' opens, titled with that file's name.
                   Ui.Click(main.SelectAllToolStripMenuItem)
                   Assert.Equal(3, main.lvwView.SelectedItems.Count)
                   main.lvwView.FocusedItem = Row(main, "hans")
                   Ui.Raise(main.lvwView, "OnDoubleClick", EventArgs.Empty)
                   Dim editor = Assert.IsType(Of frmDataView)(Assert.Single(frmMain.ChildForms))
                   Assert.Equal("hans.vcf", editor.Text)
                   ' Enter and Open on a card that already has an editor must not open a second
                   ' editor for it. Enter on another card opens one more.
                   Ui.Key(main.lvwView, ControlChars.Cr)
                   Ui.Click(main.OpenToolStripMenuItem)
                   Assert.Single(frmMain.ChildForms)
                   main.lvwView.FocusedItem = Row(main, "multi")
                   Ui.Key(main.lvwView, ControlChars.Cr)
                   Assert.Equal(2, frmMain.ChildForms.Count)

                   ' Closing the main window while editors are open is refused with a message, and
                   ' the window stays visible. Once the editors are closed, Exit hides it.
                   Ui.ExpectMessage()
                   main.Close()
                   Assert.True(main.Visible)
                   Assert.Equal("Close the open cards first.", Ui.Messages.Single())
                   For Each f As Form In frmMain.ChildForms.ToArray()
                       f.Close()
                   Next
                   Assert.Empty(frmMain.ChildForms)
                   Ui.Click(main.ExitToolStripMenuItem)
                   Assert.False(main.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub NewOpensTheTemplateWrittenWhenMissing()
        ThreeFiles()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain(3)
                   ' Opening the main window leaves a template file beside the work folder. New
                   ' then opens an editor on Options.newtemplate.
                   Assert.True(File.Exists(folder.Path & ".template.vcf"))
                   Ui.Click(main.NewToolStripMenuItem)
                   Dim editor = Assert.IsType(Of frmDataView)(Assert.Single(frmMain.ChildForms))
                   Assert.Equal("New contact", editor.Text)
                   Assert.Equal(Options.newtemplate.FullName, editor.vCardStream.FileInfo.FullName)
               End Sub)
    End Sub

    <Fact>
    Public Sub FirstStartCopiesTheSampleCards()
        ' A home folder of the test's own, for a separate process. The first start must create the
        ' sample card and a vCardOrganizer.vcf file there. It is polled for up to 30 seconds, and
        ' the program must still be running.
        Dim home = folder.Path & ".home"
        Using program = StartProgram(home)
            Try
                Dim sample = Path.Combine(home, "vCardOrganizer", "Sample Contact.vcf")
                Assert.True(SpinWait.SpinUntil(Function() File.Exists(sample) AndAlso File.Exists(Path.Combine(home, "vCardOrganizer.vcf")), 30000))
                Assert.False(program.HasExited)
            Finally
                If Not program.HasExited Then program.Kill()
                Directory.Delete(home, True)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SettingsOfTheWindowAreKeptForTheNextStart()
        ThreeFiles()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain(3)
                   ' The starting menu states are recorded, so the test checks that each click
                   ' toggles the state rather than expecting fixed values.
                   Dim directions = main.mnuDirections.Checked, rev = main.mnuUpdateREV.Checked
                   Ui.Click(main.mnuDirections)
                   Ui.Click(main.mnuUpdateREV)
                   Ui.Click(main.mnuSkype)
                   ' The menus update Options as soon as they are clicked.
                   Assert.Equal({Not directions, Not rev}, {Options.GetDirections, Options.UpdateREV})
                   Ui.Click(main.mnuList)
                   Ui.Click(main.fileCol6)
                   main.lvwView.SortByColumn(0, SortOrder.Descending)
                   main.Bounds = New Rectangle(40, 50, 640, 420)
                   Ui.Click(main.ExitToolStripMenuItem)

                   ' Reloading the options after Exit shows the toggled values were saved. The
                   ' second window then opens with the view, column, sort order and bounds that
                   ' were set before Exit.
                   Options.LoadOptions()
                   Assert.Equal({Not directions, Not rev}, {Options.GetDirections, Options.UpdateREV})
                   Dim again = Ui.OpenMain(3)
                   Assert.Equal(View.List, again.lvwView.View)
                   Assert.True(again.fileCol6.Checked)
                   Assert.Contains(again.lvwView.Columns.Cast(Of ColumnHeader), Function(c) c.Text = "Home")
                   Assert.Equal({"multi", "hans", "bad"}, again.lvwView.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
                   Assert.Equal(New Rectangle(40, 50, 640, 420), again.Bounds)
                   Assert.Equal(Not directions, again.mnuDirections.Checked)
               End Sub)
    End Sub
    <Fact>
    Public Sub BrowseFolderStartsTheFileManager()
        ThreeFiles()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain(3)
                   Ui.Click(main.BrowseFolderToolStripMenuItem)
                   ' The command the window launched is read back through Stubs.NextLine. With a
                   ' row selected, the file manager is asked to select that file.
                   Assert.Equal("explorer.exe " & folder.Path, Stubs.NextLine())
                   Row(main, "hans").Selected = True
                   Ui.Click(main.ToolStripBrowse)
                   Assert.Equal("explorer.exe /select," & Path.Combine(folder.Path, "hans.vcf"), Stubs.NextLine())
               End Sub)
    End Sub

    <Fact>
    Public Sub HelpReachesTheBrowserAndAboutOpens()
        ThreeFiles()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain(3)
                   Ui.Click(main.IndexToolStripMenuItem)
                   ' The help items hand fixed addresses to the browser.
                   Assert.Equal("browser http://www.vendor.example/Documentation/vCardOrganizer2/", Stubs.NextLine())
                   Ui.Click(main.CustomerSupportToolStripMenuItem)
                   Assert.Equal("browser http://www.vendor.example/contact", Stubs.NextLine())
                   Dim version As String = Nothing
                   ' The About handler reads the version label and closes the dialog. The label
                   ' must carry the full assembly version.
                   Ui.ExpectForm(Of frmAbout)(Sub(about)
                                                  version = about.LabelVersion.Text
                                                  about.Close()
                                              End Sub)
                   Ui.Click(main.AboutVCardOrganizerToolStripMenuItem)
                   Assert.Equal("vCard Organizer version " & GetType(frmMain).Assembly.GetName().Version.ToString(), version)
               End Sub)
    End Sub

    <Fact>
    Public Sub BackupCopiesTheFolderIntoTheChosenOne()
        ThreeFiles()
        Dim target = folder.Path & ".backup"
        Directory.CreateDirectory(target)
        Try
            Ui.Run(Sub()
                       Dim main = Ui.OpenMain(3)
                       ' The folder dialog is answered with the target folder, and a message then
                       ' confirms the copy. The three files land directly in the target folder.
                       Ui.ExpectDialog(Of FolderBrowserDialog)(Sub(d) d.SelectedPath = target)
                       Ui.ExpectMessage()
                       Ui.Click(main.BackupToolStripMenuItem)
                       Assert.Equal({"bad.vcf", "hans.vcf", "multi.vcf"}, Directory.GetFiles(target).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
                       Assert.Equal("The files have been copied.", Ui.Messages.Single())

                   End Sub)
        Finally
            Directory.Delete(target, True)
        End Try
    End Sub

    <Fact>
    Public Sub ImagePreviewShowsThePhotoOfTheSelectedCard()
        ThreeFiles()
        ' A fourth card with a photo. The photo is expected to show at 40 by 30, and at 20 by 15
        ' after choosing the 50 percent zoom.
        folder.Card("pia.vcf", "BEGIN:VCARD", "VERSION:3.0", "FN:Pia", EditorTests.PhotoLine(), "END:VCARD")
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain(4)
                   Dim preview = Application.OpenForms.OfType(Of frmImagePreview)().FirstOrDefault()
                   Ui.Click(main.mnuImagePreview)
                   ' After the menu click, exactly one preview window exists.
                   preview = Application.OpenForms.OfType(Of frmImagePreview)().Single()
                   Assert.True(preview.Visible)
                   Row(main, "pia").Selected = True
                   Assert.True(Ui.WaitFor(Function() preview.picBox.Visible))
                   Assert.Equal(New Size(40, 30), preview.picBox.Image.Size)
                   Ui.Click(main.zoom50)
                   Assert.Equal(New Size(20, 15), preview.picBox.Image.Size)
                   Row(main, "pia").Selected = False
                   Row(main, "hans").Selected = True
                   ' Selecting a card with no photo switches the preview to the no-image label.
                   Assert.True(Ui.WaitFor(Function() preview.lblNoImage.Visible))
                   Ui.Click(main.mnuPreviewOnTop)
                   Assert.True(preview.TopMost)
                   ' Clicking the image preview item a second time hides the window.
                   Ui.Click(main.mnuImagePreview)
                   Assert.False(preview.Visible)
               End Sub)
    End Sub

    ''' <summary>Runs the built program as a user starts it, with a home folder of its own.</summary>
    Private Function StartProgram(home As String, ParamArray args() As String) As Process
        ' The program runs under mono with each argument in quotes. HOME points at the given
        ' folder so that settings and first-start files land there. UseShellExecute must be False
        ' for EnvironmentVariables to take effect.
        Directory.CreateDirectory(home)
        Dim start As New ProcessStartInfo("mono", String.Join(" ", {New Uri(GetType(frmMain).Assembly.CodeBase).LocalPath}.Concat(args).Select(Function(a) """" & a & """"))) With {.UseShellExecute = False}
        start.EnvironmentVariables("HOME") = home
        Return Process.Start(start)
    End Function

    Private Shared Sub ClickAt(x As Integer, y As Integer)
        ' xdotool moves the pointer and clicks at screen coordinates. The sleep gives the window
        ' time to react before the next click.
        Process.Start("xdotool", "mousemove " & x & " " & y & " click 1").WaitForExit()
        Thread.Sleep(1500)
    End Sub

    <Fact>
    Public Sub RestoreOpensANewWindowOnTheChosenFolder()
        ThreeFiles()
        Dim home = folder.Path & ".home"
        Dim desktop = Path.Combine(home, "Desktop")
        Directory.CreateDirectory(desktop)
        Using program = StartProgram(home, folder.Path)
            Try
                ' Waits for the window to come up, then clicks Tools › Restore…, selects Desktop
                ' in the folder dialog and confirms. The coordinates fit one fixed screen layout.
                Thread.Sleep(7000)
                ClickAt(208, 34)    ' Tools
                ClickAt(256, 218)   ' Restore...
                ClickAt(555, 407)   ' the folder dialog's root, Desktop
                ClickAt(650, 632)   ' OK
                Dim restarted As Process = Nothing
                Assert.True(SpinWait.SpinUntil(Function()
                                                   ' Restore must start a new process whose command
                                                   ' line ends with the program's file name followed by
                                                   ' the chosen folder. The processes are polled for up
                                                   ' to 15 seconds.
                                                   restarted = Process.GetProcesses().FirstOrDefault(Function(p) p.Id <> program.Id AndAlso CommandLine(p).EndsWith(Path.GetFileName(New Uri(GetType(frmMain).Assembly.CodeBase).LocalPath) & " " & desktop))
                                                   Return restarted IsNot Nothing
                                               End Function, 15000))
                restarted.Kill()
            Finally
                If Not program.HasExited Then program.Kill()
                Directory.Delete(home, True)
            End Try
        End Using
    End Sub

    Private Shared Function CommandLine(p As Process) As String
        Try
            ' /proc/<pid>/cmdline separates the arguments with NUL characters. Replacing them with
            ' spaces gives one line, and Trim drops the trailing separator. A process that exits
            ' before its file is read raises IOException, and an empty string means it is never
            ' matched.
            Return File.ReadAllText("/proc/" & p.Id & "/cmdline").Replace(ChrW(0), " ").Trim()
        Catch ex As IOException
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Page setup, print and preview of the list. The print goes to CUPS's PDF printer; libgdiplus leaves out
    ''' text laid out in a rectangle when it prints, so the PDF is checked for its page, and the preview for
    ''' the rows it lays out.
    ''' </summary>
    <Fact>
    Public Sub PrintsAndPreviewsTheList()
        ThreeFiles()
        ' A record of the printer jobs before the test, so NextJob can pick out the job this print
        ' adds.
        Dim before = PdfPrinter.Jobs()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain(3)
                   ' Reads a private field of ListViewPrint from the list view by reflection.
                   ' After a print or a preview, prec is expected to hold 3 and Counter 1.
                   Dim laidOut = Function(name As String) GetType(ListViewPrint).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(main.lvwView)
                   ' The print dialog must offer the PDF printer.
                   Ui.ExpectDialog(Of PrintDialog)(Sub(d) Assert.Equal("PDF", d.PrinterSettings.PrinterName))
                   Ui.Click(main.PrintToolStripMenuItem)
                   Assert.Equal({3, 1}, {laidOut("prec"), laidOut("Counter")})

                   ' The page setup dialog is found by its Landscape radio button, which is
                   ' checked before the dialog is accepted.
                   Ui.Expect(Function(f)
                                 Ui.Find(Of RadioButton)(f, "L&andscape").Checked = True
                                 f.AcceptButton.PerformClick()
                                 Return True
                             End Function)
                   Ui.Click(main.PageSetupToolStripMenuItem)
                   Dim landscape As Boolean
                   ' The PrintPage handler records the page orientation. The preview renders
                   ' pages, which fires the handler, so the test waits for landscape before
                   ' closing the preview.
                   AddHandler CType(laidOut("_MyDoc"), Printing.PrintDocument).PrintPage, Sub(o, e) landscape = e.PageSettings.Landscape
                   Ui.ExpectForm(Of PrintPreviewDialog)(Sub(d)
                                                            Ui.WaitFor(Function() landscape)
                                                            d.Close()
                                                        End Sub)
                   Ui.Click(main.PrintPreviewToolStripMenuItem)
                   Assert.True(landscape)
                   Assert.Equal({3, 1}, {laidOut("prec"), laidOut("Counter")})
               End Sub)
        Dim info = PdfPrinter.NextJob(before)
        ' The job information must report one page; the pattern allows any number of spaces before
        ' the count.
        Assert.Matches("Pages: +1\n", info)
    End Sub
End Class
