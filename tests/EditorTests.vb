Imports System.Windows.Forms
Imports vCardOrganizer.vCardDAL

''' <summary>
''' The card editor on a card file: fields, navigation, search, editing, field menus, clean-ups, saving
''' behind the licence check, delete, refresh and close, printing, the picture menu and the link buttons.
''' </summary>
Public Class EditorTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new instance for each test, so every test works in its own WorkFolder,
    ''' released in Dispose.
    ''' </summary>
    Private ReadOnly folder As New WorkFolder

    Public Sub Dispose() Implements IDisposable.Dispose
        folder.Dispose()
    End Sub

    ''' <summary>
    ''' Builds a PHOTO line holding a 40 by 30 solid red PNG in base64, so tests can check the
    ''' decoded size.
    ''' </summary>
    Friend Shared Function PhotoLine() As String
        Using picture As New Bitmap(40, 30), stream As New MemoryStream
            Graphics.FromImage(picture).Clear(Color.Red)
            picture.Save(stream, Imaging.ImageFormat.Png)
            Return "PHOTO;ENCODING=b;TYPE=PNG:" & Convert.ToBase64String(stream.ToArray())
        End Using
    End Function

    ''' <summary>
    ''' One version 3.0 card with typed TEL, EMAIL and ADR, multi-part N and ORG, a REV stamp and a
    ''' photo. It returns the path given back by folder.Card.
    ''' </summary>
    Private Function Pia() As String
        Return folder.Card("pia.vcf", "BEGIN:VCARD", "VERSION:3.0", "N:Photo;Pia;;Dr.;", "FN:Pia Photo", "ORG:ACME;Sales;North",
                           "TITLE:Boss", "TEL;TYPE=WORK,PREF:+1 555 1", "TEL;TYPE=CELL:+1 555 2", "EMAIL;TYPE=INTERNET,HOME:pia@example.org",
                           "ADR;TYPE=WORK,POSTAL:;;Main St 1;Town;Region;12345;Land", "URL:www.example.org", "BDAY:1980-01-02",
                           "NOTE:Some note", "REV:20200102T030405", PhotoLine(), "END:VCARD")
    End Function

    ''' <summary>
    ''' One file with three cards in versions 2.1, 3.0 and 4.0. The second and third hold "needle"
    ''' in their NOTE for the search test.
    ''' </summary>
    Private Function Three() As String
        Return folder.Card("three.vcf",
            "BEGIN:VCARD", "VERSION:2.1", "N:Alpha;Anna", "FN:Anna Alpha", "TEL;HOME:111", "END:VCARD",
            "BEGIN:VCARD", "VERSION:3.0", "N:Beta;Bert;;;", "FN:Bert Beta", "TEL;TYPE=WORK:222", "NOTE:needle here", "END:VCARD",
            "BEGIN:VCARD", "VERSION:4.0", "N:Gamma;Gina;;;", "FN:Gina Gamma", "TEL;TYPE=cell:333", "NOTE:another needle", "END:VCARD")
    End Function

    ''' <summary>Opens the editor the way the program does, through mdlMain.CreatefrmCardView.</summary>
    Private Function Edit(file As String) As frmDataView
        ' The editor is added to frmMain.ChildForms, because the close and delete tests check that
        ' list. DoEvents lets the shown form lay out its fields before the test reads them.
        Dim editor = mdlMain.CreatefrmCardView(New vCardStream(file))
        frmMain.ChildForms.Add(editor)
        editor.Show()
        Application.DoEvents()
        Return editor
    End Function

    Private Shared Function Boxes(editor As frmDataView) As TextBox()
        ' Only direct children of pnlClient are returned, in the order the panel holds them.
        Return editor.pnlClient.Controls.OfType(Of TextBox).ToArray()
    End Function

    Private Shared Function Box(editor As frmDataView, text As String) As TextBoxPlus
        ' Matches the exact text and throws if no box holds it. After each rebuild of the fields
        ' it must be called again to reach the new box.
        Return editor.pnlClient.Controls.OfType(Of TextBoxPlus).First(Function(b) b.Text = text)
    End Function

    Private Shared Function IconsBeside(box As Control) As Integer()
        ' Icons beside a field are the plain PictureBoxes in the same parent at the same Top. The
        ' photo's PictureBoxPlus is left out. Their Tag numbers are sorted, so the order on screen
        ' does not matter.
        Return box.Parent.Controls.OfType(Of PictureBox).Where(Function(p) Not TypeOf p Is PictureBoxPlus AndAlso p.Top = box.Top).Select(Function(p) CInt(p.Tag)).OrderBy(Function(i) i).ToArray()
    End Function

    <Fact>
    Public Sub OpensACardFileWithItsFields()
        Dim file = Pia()
        ' The values are captured inside the callback, and asserted once the run has finished.
        Dim texts As String() = Nothing, icons As Integer() = Nothing, photo As Size, status As String() = Nothing, title As String = Nothing, posVisible As Boolean
        Ui.Run(Sub()
                   Ui.ExpectForm(Of frmDataView)(Sub(editor)
                                                     title = editor.Text
                                                     texts = Boxes(editor).Select(Function(b) b.Text).ToArray()
                                                     icons = IconsBeside(Box(editor, "+1 555 1"))
                                                     photo = editor.pnlClient.Controls.OfType(Of PictureBoxPlus).Single().Image.Size
                                                     status = {editor.StatusBar.Items(1).Text, editor.StatusBar.Items(2).Text}
                                                     posVisible = editor.lblPos.Visible
                                                     editor.Close()
                                                 End Sub)
                   ' The editor opened for this file argument is inspected by the callback set up
                   ' just before, and then closed.
                   mdlMain.Main({file})
               End Sub)
        Assert.Equal("pia.vcf", title)
        ' The boxes follow the card's order. N gives five boxes (family, given, additional,
        ' prefix, suffix), ORG three and ADR seven. TYPE parameters, REV and PHOTO add no text
        ' boxes.
        Assert.Equal({"Photo", "Pia", "", "Dr.", "", "Pia Photo", "ACME", "Sales", "North", "Boss", "+1 555 1", "+1 555 2", "pia@example.org",
                      "", "", "Main St 1", "Town", "Region", "12345", "Land", "www.example.org", "1980-01-02", "Some note"}, texts)
        Assert.Equal({1, 8}, icons)
        Assert.Equal(New Size(40, 30), photo)
        ' REV "20200102T030405" is shown as "2020-01-02T03:04:05", next to the version.
        Assert.Equal({"2020-01-02T03:04:05", "3.0"}, status)
        ' With only one card in the file, the position label stays hidden.
        Assert.False(posVisible)

        ' A file without any vCard makes CreatefrmCardView return Nothing and show one message
        ' naming the file.
        folder.Card("empty.vcf", "nothing here")
        Ui.Run(Sub()
                   Ui.ExpectMessage()
                   Assert.Null(mdlMain.CreatefrmCardView(folder.Read("empty.vcf")))
                   Assert.Equal("The file empty.vcf holds no vCard.", Ui.Messages.Single())
                   ' The template is written under the template's own file name and then moved to
                   ' the template path. An editor opened on it is titled "New contact" instead of
                   ' the file name.
                   Dim template = folder.Card(Path.GetFileName(Options.newtemplate.FullName), "BEGIN:VCARD", "VERSION:3.0", "N:;;;;", "END:VCARD")
                   IO.File.Move(template, Options.newtemplate.FullName)
                   Assert.Equal("New contact", Edit(Options.newtemplate.FullName).Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub MovesBetweenTheCardsOfAFile()
        Dim file = Three()
        Ui.Run(Sub()
                   Dim editor = Edit(file)
                   ' The full name is the first box containing a space. No N part or phone number
                   ' in these cards holds one.
                   Dim fn = Function() editor.pnlClient.Controls.OfType(Of TextBoxPlus).Select(Function(b) b.Text).First(Function(t) t.Contains(" "))
                   Assert.Equal("1 of 3", editor.lblPos.Text)
                   ' Prev is disabled on the first card, and Next on the last.
                   Assert.False(editor.ToolStripButtonPrev.Enabled)
                   Ui.Click(editor.ToolStripButtonNext)
                   Assert.Equal(("2 of 3", "Bert Beta"), (editor.lblPos.Text, fn()))
                   Ui.Click(editor.ToolStripButtonLast)
                   Assert.Equal(("3 of 3", "Gina Gamma"), (editor.lblPos.Text, fn()))
                   Assert.False(editor.ToolStripButtonNext.Enabled)
                   Ui.Click(editor.ToolStripButtonPrev)
                   Assert.Equal("2 of 3", editor.lblPos.Text)
                   Ui.Click(editor.mnuGoToFirst)
                   Assert.Equal(("1 of 3", "Anna Alpha"), (editor.lblPos.Text, fn()))
                   Ui.Click(editor.mnuGoToLast)
                   Ui.Click(editor.mnuGoToPrev)
                   Ui.Click(editor.mnuGoToNext)
                   Assert.Equal("3 of 3", editor.lblPos.Text)
                   ' Double-clicking the position label asks for a card number. The answer 2 jumps
                   ' to the second card.
                   Ui.ExpectInput("2")
                   Ui.Raise(editor.lblPos, "OnDoubleClick", EventArgs.Empty)
                   Assert.Equal(("2 of 3", "Bert Beta"), (editor.lblPos.Text, fn()))

                   Dim name = Box(editor, "Bert Beta")
                   ' The text is set without key events. Focus is moved to the toolbar and
                   ' LostFocus raised, so the editor takes the new name into the card.
                   name.Text = "Bert Changed"
                   name.Modified = True
                   editor.FormToolStrip.Select()
                   Ui.Raise(name, "OnLostFocus", EventArgs.Empty)
                   ' Leaving the card with a change asks once. Answered No, the change is dropped,
                   ' so going back shows "Bert Beta" again.
                   Ui.ExpectMessage(DialogResult.No)
                   Ui.Click(editor.ToolStripButtonNext)
                   Assert.Single(Ui.Messages)
                   Ui.Click(editor.ToolStripButtonPrev)
                   Assert.Equal("Bert Beta", fn())
                   ' Each move rebuilds the fields, so the box taken before Next is disposed
                   ' afterwards.
                   Dim shown = Box(editor, "Bert Beta")
                   Ui.Click(editor.ToolStripButtonNext)
                   Assert.True(shown.IsDisposed)

                   ' Edits dropped before a jump that is cancelled are gone from the fields too,
                   ' and the fields then edit the card as read again.
                   Dim gina = Box(editor, "Gina Gamma")
                   Type(gina, "Gina Typed")
                   Leave(gina)
                   Ui.ExpectMessage(DialogResult.No)
                   Ui.ExpectInput("")
                   Ui.Click(editor.mnuGoToIndex)
                   Assert.Equal("Gina Gamma", fn())
                   ' The rebuild disposed the earlier box, so it is looked up again by its
                   ' restored text.
                   gina = Box(editor, "Gina Gamma")
                   Type(gina, "Gina Again")
                   Leave(gina)
                   Assert.Equal("Gina Again", editor.vCardStream.vCardCollection(2).GetFN())
               End Sub)
    End Sub

    <Fact>
    Public Sub SearchShowsTheNextCardHoldingTheText()
        Dim file = Three()
        Ui.Run(Sub()
                   Dim editor = Edit(file)
                   ' The first hit is the second card, and the note box holding the text gets
                   ' focus.
                   editor.ToolStripTextSearch.Text = "needle"
                   Ui.Click(editor.ToolStripButtonSearch)
                   Assert.Equal("2 of 3", editor.lblPos.Text)
                   Assert.Equal("needle here", editor.ActiveControl.Text)
                   ' A second press without Ctrl finds the same card again.
                   Ui.Click(editor.ToolStripButtonSearch)
                   Assert.Equal("2 of 3", editor.lblPos.Text)
                   ' With Ctrl held the search goes on after the field it found last.
                   Dim corner = editor.PointToScreen(Point.Empty)
                   ' Control.ModifierKeys reads the live keyboard state, which raised events
                   ' cannot set. So a real Ctrl key is pressed through an external tool, after the
                   ' mouse is moved over the editor.
                   Process.Start("xdotool", "mousemove " & corner.X + 20 & " " & corner.Y + 20 & " keydown ctrl").WaitForExit()
                   Assert.True(Ui.WaitFor(Function() Control.ModifierKeys = Keys.Control))
                   Ui.Click(editor.ToolStripButtonSearch)
                   ' The key is released, and the wait confirms it, so later steps do not see Ctrl
                   ' held.
                   Process.Start("xdotool", "keyup ctrl").WaitForExit()
                   Assert.True(Ui.WaitFor(Function() Control.ModifierKeys = Keys.None))
                   Assert.Equal("3 of 3", editor.lblPos.Text)
                   Assert.Equal("another needle", editor.ActiveControl.Text)
                   editor.ToolStripTextSearch.Text = "haystack"
                   ' Text found in no card gives exactly one message.
                   Ui.ExpectMessage()
                   Ui.Click(editor.ToolStripButtonSearch)
                   Assert.Single(Ui.Messages)
               End Sub)
    End Sub
    ''' <summary>Types into a field as a user does: the key, the new text, then the field loses focus.</summary>
    Private Shared Sub Type(box As TextBox, text As String)
        ' The box is made the form's active control before its key events are raised, as with a
        ' real keystroke.
        box.FindForm().ActiveControl = box
        ' KeyDown and KeyPress come before the text is set and Modified is flagged. After this,
        ' the editing test finds both navigation buttons disabled.
        Ui.Raise(box, "OnKeyDown", New KeyEventArgs(Keys.A))
        Ui.Raise(box, "OnKeyPress", New KeyPressEventArgs("a"c))
        box.Text = text
        box.Modified = True
    End Sub

    Private Shared Sub Leave(box As TextBox)
        ' As the checks after each Leave show, losing focus is what puts the box's text into the
        ' card in vCardStream.
        Ui.Raise(box, "OnLostFocus", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub EditingMarksTheCardChangedAndRenewsRev()
        Dim file = Three()
        ' With UpdateREV on, committing an edit stamps REV anew.
        Options.UpdateREV = True
        folder.Card("rev.vcf", "BEGIN:VCARD", "VERSION:3.0", "N:Rev;Rita;;;", "FN:Rita Rev", "TEL:1", "TEL:2", "REV:20000101T000000", "END:VCARD")
        Ui.Run(Sub()
                   Dim editor = Edit(file)
                   Ui.Click(editor.ToolStripButtonNext)
                   Dim name = Box(editor, "Bert Beta")
                   Type(name, "Bert Typed")
                   ' While a field holds an uncommitted change, neither navigation button is
                   ' enabled.
                   Assert.False(editor.ToolStripButtonNext.Enabled)
                   Assert.False(editor.ToolStripButtonPrev.Enabled)
                   Leave(name)
                   Assert.Equal("Bert Typed", editor.vCardStream.vCardCollection(1).GetFN())

                   Dim rev = Edit(Path.Combine(folder.Path, "rev.vcf"))
                   Dim one = Box(rev, "1")
                   Type(one, "10")
                   Leave(one)
                   ' The new REV starts with today's date, and the status bar shows the stored
                   ' value as it is.
                   Dim stamp = rev.vCardStream.vCardCollection(0).Getitem(Types.REV).GetValue(0)
                   Assert.StartsWith(Format(Now, "yyyyMMdd"), stamp)
                   Assert.Equal(stamp, rev.StatusBar.Items(1).Text)

                   ' Tab in the first TEL box moves focus to the next one, which holds "2".
                   rev.ActiveControl = one
                   Ui.Raise(one, "OnKeyDown", New KeyEventArgs(Keys.Tab))
                   Ui.Raise(one, "OnKeyPress", New KeyPressEventArgs(ControlChars.Tab))
                   Assert.Equal("2", rev.ActiveControl.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub EditMenuActsOnTheFocusedField()
        Dim file = Pia()
        Ui.Run(Sub()
                   Dim editor = Edit(file)
                   Dim title = Box(editor, "Boss"), note = Box(editor, "Some note")
                   ' Each Edit menu item acts on whichever box is the ActiveControl.
                   editor.ActiveControl = title
                   Ui.Click(editor.mnuSelectAll)
                   Assert.Equal(4, title.SelectionLength)
                   Ui.Click(editor.mnuCopy)
                   Assert.Equal("Boss", Clipboard.GetText())
                   title.Select(0, 2)
                   ' Cutting the first two characters leaves "ss" in the box and "Bo" on the
                   ' clipboard.
                   Ui.Click(editor.mnuCut)
                   Assert.Equal(("ss", "Bo"), (title.Text, Clipboard.GetText()))
                   title.Select(2, 0)
                   Ui.Click(editor.mnuPaste)
                   Assert.Equal("ssBo", title.Text)
                   title.Select(0, 0)
                   ' Delete with no selection removes the character after the caret: "ssBo"
                   ' becomes "sBo".
                   Ui.Click(editor.mnuDelete)
                   Assert.Equal("sBo", title.Text)
                   ' With the note active, Cut leaves the title as it was.
                   editor.ActiveControl = note
                   Ui.Click(editor.mnuCut)
                   Assert.Equal("sBo", title.Text)
               End Sub)
    End Sub

    Private Shared Function MenuOf(box As TextBoxPlusWithProps) As ToolStripItemCollection
        Return box.ContextMenuStrip.Items
    End Function

    Private Shared Function Item(box As TextBoxPlusWithProps, text As String) As ToolStripItem
        ' Captions are matched exactly, so they must equal the program's own texts, the Italian
        ' ones included.
        Return MenuOf(box).Cast(Of ToolStripItem).First(Function(i) i.Text = text)
    End Function

    <Fact>
    Public Sub FieldMenusChangeTheCard()
        ' A version 2.1 card with bare type parameters and one unknown X-ODD parameter. Its NOTE
        ' of spaces and semicolons is there for the clean-up items.
        folder.Card("menu.vcf", "BEGIN:VCARD", "VERSION:2.1", "N:Menu;Max", "FN:Max Menu", "TEL;WORK:111", "TEL;HOME;X-ODD:222",
                    "EMAIL;INTERNET:max@example.org", "ADR;HOME:;;Road 2;City;;999;Land", "TITLE:Chief", "NOTE:  ; ; ; ; ; ;x", "END:VCARD")
        Ui.Run(Sub()
                   Dim editor = Edit(Path.Combine(folder.Path, "menu.vcf"))
                   Dim card = Function() editor.vCardStream.vCardCollection(0)
                   Dim tel = DirectCast(Box(editor, "111"), TextBoxPlusWithProps)
                   ' The TEL menu lists the type choices in this order, and the ones the card
                   ' holds are checked.
                   Assert.Equal({"PREF", "WORK", "HOME", "VOICE", "FAX", "MSG", "CELL", "PAGER", "BBS", "MODEM", "CAR", "ISDN", "VIDEO"},
                                MenuOf(tel).OfType(Of MenuItemPlus).Select(Function(m) m.Text).ToArray())
                   Assert.True(CType(Item(tel, "WORK"), MenuItemPlus).Checked)
                   ' Ticking FAX adds a second type to the item at index 3. "TYPE=" is removed on
                   ' both sides, so the check ignores how the parameters are written.
                   Ui.Click(Item(tel, "FAX"))
                   Assert.Equal("TEL;TYPE=WORK;TYPE=FAX:111".Replace("TYPE=", ""), card().vitems(3).ToString().Replace("TYPE=", ""))
                   Assert.Equal({7, 8}, IconsBeside(tel))
                   ' Unticking WORK leaves FAX as the only property.
                   Ui.Click(Item(tel, "WORK"))
                   Assert.Equal(New Object() {TelTypes.FAX}, card().vitems(3).props.ToArray())

                   Dim home = DirectCast(Box(editor, "222"), TextBoxPlusWithProps)
                   ' The unknown parameter gets a label of its own, and the first item of its menu
                   ' removes it, leaving HOME.
                   Dim odd = editor.pnlClient.Controls.OfType(Of Label).Single(Function(l) l.Text = "X-ODD")
                   Ui.Click(odd.ContextMenuStrip.Items(0))
                   Assert.Equal(New Object() {TelTypes.HOME}, card().vitems(4).props.ToArray())
                   ' A custom type entered as "pager" is stored upper-cased with an X- prefix.
                   Ui.ExpectInput("pager")
                   Ui.Click(Item(home, "Aggiungi Tipo Personalizzato..."))
                   Assert.Contains("X-PAGER", card().vitems(4).props.Cast(Of Object).Select(Function(p) p.ToString()))

                   Dim mail = DirectCast(Box(editor, "max@example.org"), TextBoxPlusWithProps)
                   ' X400 replaces INTERNET as the only e-mail subtype. In the rebuilt box, the
                   ' X400 item is shown checked.
                   Ui.Click(Item(mail, "X400"))
                   Assert.Equal({"X400"}, card().vitems(5).props.OfType(Of EmailSubTypes).Select(Function(p) p.ToString()).ToArray())
                   Assert.True(CType(Item(DirectCast(Box(editor, "max@example.org"), TextBoxPlusWithProps), "X400"), MenuItemPlus).Checked)

                   ' ADR is spread over several boxes, so its box is found by the item in its Tag.
                   Dim adr = editor.pnlClient.Controls.OfType(Of TextBoxPlusWithProps).First(Function(b) b.Tag Is card().vitems(6))
                   Ui.Click(Item(adr, "POSTAL"))
                   Assert.Contains(CObj(AdrTypes.POSTAL), card().vitems(6).props.Cast(Of Object))

                   Dim title = DirectCast(Box(editor, "Chief"), TextBoxPlusWithProps)
                   ' The items sit as TEL 3, TEL 4, EMAIL 5, ADR 6, TITLE 7, NOTE 8. Move up puts
                   ' TITLE at 6, and move down, on the rebuilt box, puts it back at 7.
                   Ui.Click(title.GetMoveUpItem())
                   Assert.Equal(Types.TITLE, card().vitems(6).type)
                   Ui.Click(DirectCast(Box(editor, "Chief"), TextBoxPlusWithProps).GetMoveDownItem())
                   Assert.Equal(Types.TITLE, card().vitems(7).type)
                   Dim note = DirectCast(editor.pnlClient.Controls.OfType(Of TextBoxPlusWithProps).Single(Function(b) b.Tag Is card().vitems(8)), TextBoxPlusWithProps)
                   ' The clean-up turns "  ; ; ; ; ; ;x" into "  x": the semicolons and the single
                   ' spaces after them go, the two leading spaces stay.
                   Ui.Click(Item(note, "Cancella Spazi"))
                   Assert.Equal("  x", note.Text)
                   Ui.Click(Item(note, "Svuota"))
                   Assert.Equal("", note.Text)
                   ' Erase removes the TITLE item entirely. FN's erase item is disabled.
                   Ui.Click(DirectCast(Box(editor, "Chief"), TextBoxPlusWithProps).GetEraseItem())
                   Assert.Null(card().Getitem(Types.TITLE))
                   Assert.False(DirectCast(Box(editor, "Max Menu"), TextBoxPlusWithProps).GetEraseItem().Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub ToolsCleanTheShownCard()
        ' UID, NOTE, TEL and BDAY each appear twice; the TELs differ only in spacing and the BDAYs
        ' by a leading space. TITLE is empty.
        folder.Card("messy.vcf", "BEGIN:VCARD", "VERSION:3.0", "N:Doe;John;;;", "FN:John Doe", "UID:1", "UID:2", "TITLE:",
                    "NOTE:same", "NOTE:same", "TEL:+1 (555) 1", "TEL:+1(555)1", "BDAY:2000-01-01", "BDAY: 2000-01-01", "END:VCARD")
        Ui.Run(Sub()
                   Dim editor = Edit(Path.Combine(folder.Path, "messy.vcf"))
                   Dim types = Function() editor.vCardStream.vCardCollection(0).vitems.Cast(Of vItem).Select(Function(i) i.type.ToString()).ToArray()
                   Ui.Click(editor.mnuEraseEmptyEntries)
                   Assert.DoesNotContain("TITLE", types())
                   ' Only one UID is left, and the value 1 is shown once.
                   Ui.Click(editor.mnuDeleteDuplicatesUIDs)
                   Assert.Single(types(), "UID")
                   Assert.Equal(1, Boxes(editor).Count(Function(b) b.Text = "1"))
                   ' Apply All removes the remaining repeats. One item of each type is left, in
                   ' this order, and the note is shown once.
                   Ui.Click(editor.mnuApplyAll)
                   Assert.Equal({"VERSION", "N", "FN", "UID", "NOTE", "TEL", "BDAY"}, types())
                   Assert.Equal(1, Boxes(editor).Count(Function(b) b.Text = "same"))
               End Sub)
    End Sub

    <Fact>
    Public Sub SavingShowsTheLicenceNoticeAndWritesNothing()
        Dim file = Three()
        Dim original = IO.File.ReadAllBytes(file)
        Ui.Run(Sub()
                   Dim editor = Edit(file)
                   Dim name = Box(editor, "Anna Alpha")
                   Type(name, "Anna Saved")
                   Leave(name)
                   ' Each of the five writing commands shows one message. Despite the edit
                   ' committed above, the file's bytes stay the same and no new file appears in
                   ' the folder.
                   For Each entry In {editor.ToolStripButtonSave, CType(editor.mnuSave, ToolStripItem), editor.mnuSaveAs, editor.mnuSplit, editor.mnuDeleteSingle}
                       Ui.ExpectMessage()
                       Ui.Click(entry)
                   Next
                   Assert.Equal(5, Ui.Messages.Count)
                   Assert.Equal(original, IO.File.ReadAllBytes(file))
                   Assert.Single(Directory.GetFiles(folder.Path))
               End Sub)
    End Sub
    <Fact>
    Public Sub DeleteRefreshAndCloseTheEditor()
        Dim file = Three()
        Ui.Run(Sub()
                   Dim editor = Edit(file)
                   ' The file is changed on disk behind the editor, and Refresh rereads it.
                   IO.File.WriteAllText(file, IO.File.ReadAllText(file).Replace("Anna Alpha", "Anna Outside"))
                   Ui.Click(editor.ToolStripButtonRefresh)
                   Assert.NotNull(Box(editor, "Anna Outside"))

                   Dim name = Box(editor, "Anna Outside")
                   Type(name, "Anna Inside")
                   Leave(name)
                   ' With a change committed in memory, Refresh asks first. Answered No, the
                   ' edited name is kept.
                   Ui.ExpectMessage(DialogResult.No)
                   Ui.Click(editor.ToolStripButtonRefresh)
                   Assert.NotNull(Box(editor, "Anna Inside"))

                   ' Close with pending changes asks first; answered Yes, a second message
                   ' follows. The editor then stays visible and listed in ChildForms.
                   Ui.ExpectMessage(DialogResult.Yes)
                   Ui.ExpectMessage()
                   Ui.Click(editor.mnuClose)
                   Assert.True(editor.Visible)
                   Assert.Contains(editor, frmMain.ChildForms.Cast(Of Form))
                   ' Exit answered No closes the editor and removes it from ChildForms.
                   Ui.ExpectMessage(DialogResult.No)
                   Ui.Click(editor.ToolStripButtonExit)
                   Assert.False(editor.Visible)
                   Assert.Empty(frmMain.ChildForms)

                   editor = Edit(file)
                   ' Delete answered No keeps the file. Answered Yes, it removes the file and
                   ' closes the editor.
                   Ui.ExpectMessage(DialogResult.No)
                   Ui.Click(editor.ToolStripButtonDelete)
                   Assert.True(IO.File.Exists(file))
                   Ui.ExpectMessage(DialogResult.Yes)
                   Ui.Click(editor.ToolStripButtonDelete)
                   Assert.False(IO.File.Exists(file))
                   Assert.False(editor.Visible)
                   Assert.Empty(frmMain.ChildForms)
               End Sub)
    End Sub

    <Fact>
    Public Sub PrintsEveryCardOfTheFile()
        Dim file = Three()
        ' The job list taken before printing lets NextJob pick out the job this test adds.
        Dim before = PdfPrinter.Jobs()
        Ui.Run(Sub()
                   Dim editor = Edit(file)
                   ' Reads the editor's private print fields by name.
                   Dim printed = Function(name As String) GetType(frmDataView).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(editor)
                   Ui.ExpectDialog(Of PrintDialog)(Sub(d) Assert.Equal("PDF", d.PrinterSettings.PrinterName))
                   Ui.Click(editor.mnuPrint)
                   ' After printing, _printCardIndex has reached 3, the number of cards in the
                   ' file, while _currentIndex stays at 1.
                   Assert.Equal({3, 1}, {printed("_printCardIndex"), printed("_currentIndex")})

                   ' The page setup dialog is found by its landscape radio button and accepted.
                   ' The print document then holds landscape.
                   Ui.Expect(Function(f)
                                 Ui.Find(Of RadioButton)(f, "L&andscape").Checked = True
                                 f.AcceptButton.PerformClick()
                                 Return True
                             End Function)
                   Ui.Click(editor.mnuPageSetup)
                   Assert.True(editor.GetPrintDocument().DefaultPageSettings.Landscape)
                   Ui.ExpectForm(Of PrintPreviewDialog)(Sub(d)
                                                            ' The preview is closed only once all three cards
                                                            ' have been drawn into it.
                                                            Ui.WaitFor(Function() CInt(printed("_printCardIndex")) = 3)
                                                            d.Close()
                                                        End Sub)
                   Ui.Click(editor.mnuPrintPreview)
                   Assert.Equal({3, 1}, {printed("_printCardIndex"), printed("_currentIndex")})
               End Sub)
        Dim info = PdfPrinter.NextJob(before)
        ' The PDF holds a single page for all three cards.
        Assert.Matches("Pages: +1\n", info)
    End Sub

    <Fact>
    Public Sub PictureMenu()
        Dim file = Pia()
        Ui.Run(Sub()
                   Dim editor = Edit(file)
                   Dim picture = Function() editor.pnlClient.Controls.OfType(Of PictureBoxPlus).Single()
                   Dim items = Function() picture().ContextMenuStrip.Items.Cast(Of ToolStripItem).ToArray()
                   ' The last menu entry reports the image size, matching PhotoLine's 40 by 30.
                   Assert.Equal("Image size: 40 x 30 pixels", items().Last().Text)
                   ' Copy and save are both refused with one and the same notice.
                   For Each entry In {"Copy to clipboard", "Save image as..."}
                       Ui.ExpectMessage()
                       Ui.Click(items().First(Function(i) i.Text = entry))
                   Next
                   Assert.Equal({"This function is available in the registered version only."}, Ui.Messages.Distinct())
                   ' PHOTO's index in the item list. Move up lowers it by one, move down restores
                   ' it, and Erase removes the item and the picture box.
                   Dim photoAt = Function() editor.vCardStream.vCardCollection(0).vitems.Cast(Of vItem).ToList().FindIndex(Function(i) i.type = Types.PHOTO)
                   Dim at = photoAt()
                   Ui.Click(items().First(Function(i) i.Text = "Move up"))
                   Assert.Equal(at - 1, photoAt())
                   Ui.Click(items().First(Function(i) i.Text = "Move down"))
                   Assert.Equal(at, photoAt())
                   Ui.Click(items().First(Function(i) i.Text = "Erase"))
                   Assert.Equal(-1, photoAt())
                   Assert.Empty(editor.pnlClient.Controls.OfType(Of PictureBoxPlus))
               End Sub)
    End Sub

    <Fact>
    Public Sub LinkButtonsHandTheirTargetsOn()
        ' The test checks only that these exact bytes reach the file handed on.
        Dim sound = Convert.ToBase64String(New Byte() {73, 68, 51, 4, 0, 0})
        ' The AGENT value holds a whole nested card, with its line breaks written as \n.
        Dim agent = "AGENT:BEGIN:VCARD\nVERSION:3.0\nN:Smith;Agent;;;\nFN:Agent Smith\nEND:VCARD"
        folder.Card("links.vcf", "BEGIN:VCARD", "VERSION:3.0", "N:Link;Lena;;;", "FN:Lena Link", "TEL:callto:skype:lena.link",
                    "URL:www.example.org", "URL:https://four.example.org", "ADR:;;Via Roma 1;Milano;;20100;Italia", agent, "SOUND;TYPE=MP3;ENCODING=b:" & sound, "END:VCARD")
        ' A registry value under the current user points to a launcher in Stubs.Folder. Finally
        ' deletes the key tree again.
        Dim skype = Path.Combine(Stubs.Folder, "skype")
        Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Skype\Phone")
            key.SetValue("SkypePath", skype)
        End Using
        Try
            Ui.Run(Sub()
                       ' mdlMain's private _SkypePath is filled from Options.SkypePath through
                       ' reflection, and emptied again in Finally.
                       GetType(frmMain).Assembly.GetType("vCardOrganizer.mdlMain").GetField("_SkypePath", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Options.SkypePath())
                       Options.SkypeCalls = True
                       Options.GetDirections = True
                       Dim editor = Edit(Path.Combine(folder.Path, "links.vcf"))
                       ' A field's action button sits on the same row, found by matching Top.
                       Dim buttonBeside = Function(text As String) editor.pnlClient.Controls.OfType(Of Button).Single(Function(b) b.Top = Box(editor, text).Top)

                       buttonBeside("www.example.org").PerformClick()
                       Assert.Equal("browser http://www.example.org", Stubs.NextLine())
                       buttonBeside("https://four.example.org").PerformClick()
                       Assert.Equal("browser https://four.example.org", Stubs.NextLine())
                       buttonBeside("callto:skype:lena.link").PerformClick()
                       ' The call target "callto:skype:lena.link" is passed as "/c::LENA.LINK":
                       ' the prefix is dropped and the rest upper-cased.
                       Assert.Equal("skype /c::LENA.LINK", Stubs.NextLine())
                       Dim address = editor.pnlClient.Controls.OfType(Of TextBoxPlusWithProps).Single(Function(b) CType(b.Tag, vItem).type = Types.ADR)
                       editor.pnlClient.Controls.OfType(Of Button).Single(Function(b) b.Top = address.Top).PerformClick()
                       ' The directions link leaves the start empty. The street is joined to city,
                       ' postal code and country by a comma, with spaces written as "+".
                       Assert.Equal("browser http://maps.google.com/maps?saddr=&daddr=Via+Roma+1,Milano+20100+Italia", Stubs.NextLine())

                       Dim label = Function(text As String) editor.pnlClient.Controls.OfType(Of LinkLabel).Single(Function(l) l.Text = text)
                       ' LinkClicked is raised directly, with the label's first link.
                       Dim click = Sub(l As LinkLabel) Ui.Raise(l, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(l.Links(0)))
                       click(label("Sound"))
                       ' The sound is written to a .mp3 file whose path is handed to the browser
                       ' launcher, and its bytes must equal the card's.
                       Dim played = Stubs.NextLine()
                       Assert.Matches("^browser .*\.mp3$", played)
                       Assert.Equal(New Byte() {73, 68, 51, 4, 0, 0}, IO.File.ReadAllBytes(played.Substring("browser ".Length)))
                       ' Agent opens a second editor, on the nested card.
                       click(label("Agent"))
                       Dim nested = Application.OpenForms.OfType(Of frmDataView).Single(Function(f) f IsNot editor)
                       Assert.Equal("Agent Smith", nested.vCardStream.GetFN())
                   End Sub)
        Finally
            ' The Skype registry tree is removed here and _SkypePath emptied, even when an
            ' assertion fails.
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Skype")
            GetType(frmMain).Assembly.GetType("vCardOrganizer.mdlMain").GetField("_SkypePath", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, "")
        End Try
    End Sub
End Class
