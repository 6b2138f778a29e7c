Imports System.Windows.Forms

''' <summary>
''' File › Export…: the export dialog drives the text, XML and XML-of-all-fields exporters over the cards
''' listed in the main window.
''' </summary>
Public Class ExportTests
    Implements IDisposable

    Private ReadOnly folder As New WorkFolder
    ''' <summary>
    ''' A unique path prefix in the temp folder. Each test appends its own ending to it, and Dispose
    ''' deletes every file that starts with it. The "N" format writes the GUID as plain hex digits,
    ''' which keeps the name free of separators.
    ''' </summary>
    Private ReadOnly output As String = IO.Path.GetTempPath() & "vco-export-" & Guid.NewGuid().ToString("N")

    Public Sub Dispose() Implements IDisposable.Dispose
        folder.Dispose()
        ' Deleting by prefix covers every name the tests build from output, including the
        ' "False.xml" and "True.xml" pair written by the ungroup test.
        For Each f In Directory.GetFiles(IO.Path.GetTempPath(), IO.Path.GetFileName(output) & "*")
            File.Delete(f)
        Next
    End Sub

    ''' <summary>
    ''' Writes four files: two single cards, one file holding two cards, and one card with no END
    ''' line. The window lists one row per file, so four rows. The exports checked below contain
    ''' only the two single cards, a.vcf and b.vcf.
    ''' </summary>
    Private Sub Cards()
        folder.Card("a.vcf", "BEGIN:VCARD", "VERSION:3.0", "N:Doe;John;;;", "FN:John Doe", "TEL;TYPE=WORK:111", "TEL;TYPE=CELL:222",
                    "EMAIL:john@example.org", "ADR;TYPE=HOME:;;Main St 1;Town;;12345;Land", "NOTE:hello", "END:VCARD")
        folder.Card("b.vcf", "BEGIN:VCARD", "VERSION:3.0", "N:Roe;Jane;;;", "FN:Jane Roe", "TEL;TYPE=HOME:333", "END:VCARD")
        folder.Card("m.vcf", "BEGIN:VCARD", "VERSION:3.0", "FN:One", "END:VCARD", "BEGIN:VCARD", "VERSION:3.0", "FN:Two", "END:VCARD")
        folder.Card("x.vcf", "BEGIN:VCARD", "VERSION:3.0", "FN:Cut off")
    End Sub

    ''' <summary>Opens File › Export… from the main window and lets <paramref name="fill"/> set the dialog up.</summary>
    Private Sub Export(fill As Action(Of frmExport), Optional ok As Boolean = True)
        ' The helper first waits until the list holds all four files, because the list fills while
        ' the window is already showing. It then sorts the list before opening the dialog. The
        ' dialog handler is registered before the menu click that opens the dialog. Inside the
        ' handler, fill sets the dialog up and the dialog is then closed with OK or Cancel.
        Ui.Run(Sub()
                   Dim main As New frmMain
                   main.Show()
                   Assert.True(Ui.WaitFor(Function() main.lvwView.Items.Count = 4))
                   main.lvwView.SortByColumn(0, SortOrder.Ascending)
                   Ui.ExpectForm(Of frmExport)(Sub(d)
                                                   fill(d)
                                                   If ok Then d.btnOK.PerformClick() Else d.btnCancel.PerformClick()
                                               End Sub)
                   Ui.Click(main.ExportToolStripMenuItem)
               End Sub)
    End Sub

    ''' <summary>
    ''' Checks exactly the fields whose codes are given and unchecks every other field, so the
    ''' dialog's default selection does not carry into the export.
    ''' </summary>
    Private Shared Sub Choose(d As frmExport, ParamArray codes() As String)
        For i = 0 To d.lstFields.Items.Count - 1
            d.lstFields.SetItemChecked(i, codes.Contains(DirectCast(d.lstFields.Items(i), TagExport).TagCode()))
        Next
    End Sub

    <Fact>
    Public Sub TextExportOfChosenFields()
        Cards()
        Dim file = output & ".txt"
        Export(Sub(d)
                   ' The dialog opens with these twelve fields checked, in this order.
                   Assert.Equal({"N", "FN", "TEL", "TELWORK", "TELHOME", "TELCELL", "TELPREF", "EMAIL", "ADDRESS", "URL", "NOTE", "BDAY"},
                                d.lstFields.CheckedItems.Cast(Of TagExport).Select(Function(t) t.TagCode()).ToArray())
                   Choose(d, "FN", "TELCELL", "ADDRESS", "NOTE")
                   ' Browse opens a file dialog, and ExpectFile answers it with this path. The
                   ' assert below shows the chosen path is copied into txtFile.
                   Ui.ExpectFile(file)
                   d.btnBrowse.PerformClick()
                   Assert.Equal(file, d.txtFile.Text)
               End Sub)
        Dim lines = IO.File.ReadAllLines(file)
        ' One header line plus one line per exported card. The multi-card file and the
        ' unterminated card add no lines.
        Assert.Equal(3, lines.Length)
        ' The header has one column per chosen field, but ADDRESS spreads over seven columns. This
        ' gives ten columns in all, matching the ten values in the first card's row.
        Assert.Equal("Anrede" & vbTab & "TelefonMobil" & vbTab & "Adresse-Typ" & vbTab & "Adresse-Region" & vbTab & "Strasse" & vbTab & "Ort" & vbTab & "Bundesland" & vbTab & "Postleitzahl" & vbTab & "Land" & vbTab & "Hinweis", lines(0))
        ' The order of the rows is not fixed, so they are sorted by length, longest first. The
        ' second card has only a name among the chosen fields, so its row is the name followed by
        ' nine empty values.
        Assert.Equal({"John Doe" & vbTab & "222" & vbTab & vbTab & vbTab & "Main St 1" & vbTab & "Town" & vbTab & vbTab & "12345" & vbTab & "Land" & vbTab & "hello",
                      "Jane Roe" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab}, lines.Skip(1).OrderBy(Function(l) l.Length).Reverse().ToArray())
    End Sub

    <Fact>
    Public Sub XmlExportOfChosenFields()
        Cards()
        Dim file = output & ".xml"
        Export(Sub(d)
                   d.rdoXml.Checked = True
                   Choose(d, "N", "TELWORK", "EMAIL")
                   ' The path is typed straight into txtFile, with no Browse step.
                   d.txtFile.Text = file
               End Sub)
        Dim contacts = XDocument.Load(file).Descendants("Contact").ToArray()
        Assert.Equal(2, contacts.Length)
        ' The N element joins the family and given names with a space, so "N:Doe;John;;;" becomes
        ' "Doe John".
        Dim john = contacts.Single(Function(c) c.Element("N").Value = "Doe John")
        ' Only the chosen fields become elements, and they appear in the order of the field list.
        Assert.Equal({"N", "TELWORK", "EMAIL"}, john.Elements().Select(Function(e) e.Name.LocalName).ToArray())
        Assert.Equal(("111", "john@example.org"), (john.Element("TELWORK").Value, john.Element("EMAIL").Value))
    End Sub

    <Fact>
    Public Sub XmlExportOfAllFieldsWithAndWithoutUngroup()
        Cards()
        For Each ungroup In {False, True}
            ' Concatenating the Boolean puts "False" or "True" into the file name, so each pass
            ' writes its own file.
            Dim file = output & ungroup & ".xml"
            Export(Sub(d)
                       ' The ungroup box stays disabled until the all-fields format is chosen. The
                       ' field list is disabled under that format, since every field is exported.
                       Assert.False(d.chkUngroup.Enabled)
                       d.rdoXmlAll.Checked = True
                       Assert.False(d.lstFields.Enabled)
                       d.chkUngroup.Checked = ungroup
                       d.txtFile.Text = file
                   End Sub)
            Dim contacts = XDocument.Load(file).Descendants("Contact").ToArray()
            Assert.Equal(2, contacts.Length)
            Dim john = contacts.Single(Function(c) c.Element("FN").Value = "John Doe")
            If ungroup Then
                ' With ungroup on, each phone type becomes its own element, named TEL- followed by
                ' the type.
                Assert.Equal(("111", "222", "hello"), (john.Element("TEL-WORK").Value, john.Element("TEL-CELL").Value, john.Element("NOTE").Value))
            Else
                ' Without ungroup, each number stays a TEL element, and its type goes into the
                ' TelTypes attribute. Addresses keep their type in AdrTypes in the same way.
                Assert.Equal({"WORK", "CELL"}, john.Elements("TEL").Select(Function(t) t.Attribute("TelTypes").Value).ToArray())
                Assert.Equal("HOME", john.Element("ADR").Attribute("AdrTypes").Value)
            End If
        Next
    End Sub

    <Fact>
    Public Sub CancelWritesNothing()
        Cards()
        Export(Sub(d) d.txtFile.Text = output & ".txt", ok:=False)
        ' Cancel must leave no file behind, even though a path was entered.
        Assert.False(IO.File.Exists(output & ".txt"))
    End Sub
End Class
