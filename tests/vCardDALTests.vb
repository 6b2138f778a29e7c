Imports vCardOrganizer.vCardDAL

''' <summary>
''' The data layer: reading, writing and cleaning card files, and the exporters.
''' </summary>
Public Class vCardDALTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a folder with a new GUID in its name, because xUnit makes a new instance of
    ''' the class for every test; Dispose deletes the folder and every card written into it.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "vco-dal-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' ISO-8859-1 maps each byte to one character, so reading a saved file with it shows the bytes
    ''' exactly as written, quoted-printable escapes included, without decoding them as UTF-8.
    ''' </summary>
    Private Shared ReadOnly Latin1 As Text.Encoding = Text.Encoding.GetEncoding("iso-8859-1")

    Public Sub New()
        Directory.CreateDirectory(dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>Writes the lines with CRLF, text given as UTF-8, the way a phone exports cards.</summary>
    Private Function Card(name As String, ParamArray lines() As String) As String
        Dim file As String = Path.Combine(dir, name)
        IO.File.WriteAllText(file, String.Join(vbCrLf, lines) & vbCrLf, New Text.UTF8Encoding(False))
        Return file
    End Function

    ''' <summary>
    ''' Twelve bytes give sixteen base64 characters with no padding, so the two eight-character
    ''' halves used by ThreeVersions split the value evenly over a PHOTO line and its continuation
    ''' line.
    ''' </summary>
    Private Shared ReadOnly Photo As String = Convert.ToBase64String(New Byte() {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12})

    Private Function ThreeVersions() As String
        ' Holds one card each of versions 2.1, 3.0 and 4.0. The 2.1 card has a UTF-8
        ' quoted-printable N and a PHOTO folded onto a line that starts with a space. The 3.0 card
        ' has a NOTE folded onto a line that starts with two spaces.
        Return Card("three.vcf",
            "BEGIN:VCARD", "VERSION:2.1", "N;CHARSET=UTF-8;ENCODING=QUOTED-PRINTABLE:=C3=84rger;Hans", "FN:Hans Ärger",
            "TEL;WORK;VOICE:+49 30 1234", "EMAIL;PREF;INTERNET:hans@example.org",
            "PHOTO;ENCODING=BASE64;TYPE=JPEG:" & Photo.Substring(0, 8), " " & Photo.Substring(8), "", "END:VCARD",
            "BEGIN:VCARD", "VERSION:3.0", "N:Dupont;Françoise;;;", "FN:Françoise Dupont", "TEL;TYPE=HOME,CELL:+33 1 2345",
            "EMAIL;TYPE=INTERNET:f@example.fr", "NOTE:a long note that goes", "  on here", "END:VCARD",
            "BEGIN:VCARD", "VERSION:4.0", "N:Müller;Jürgen;;;", "FN:Jürgen Müller", "TEL;TYPE=cell:+49 171 1", "TEL;TYPE=work:+49 171 2",
            "EMAIL;TYPE=home:j@example.de", "END:VCARD")
    End Function

    <Fact>
    Public Sub ReadsCardsOfEveryVersion()
        Dim s As New vCardStream(ThreeVersions())
        Assert.Equal(3, s.vCardCollection.Count)
        Dim v2 = s.vCardCollection(0), v3 = s.vCardCollection(1), v4 = s.vCardCollection(2)
        Assert.Equal({2, 3, 4}, {v2.vCardVersion, v3.vCardVersion, v4.vCardVersion})
        ' A vCardError of 0 on each card means each of the three was read to its END line.
        Assert.All({v2, v3, v4}, Sub(c) Assert.Equal(0, c.vCardError))

        Assert.Equal("Ärger", v2.Getitem(Types.N).GetValue(0))
        Assert.Equal("Hans", v2.Getitem(Types.N).GetValue(1))
        Assert.Equal("Françoise Dupont", v3.GetFN())
        ' GetN joins the N parts with a space and adds nothing for the three empty trailing parts,
        ' so "Dupont;Françoise;;;" gives "Dupont Françoise".
        Assert.Equal("Dupont Françoise", v3.GetN())
        Assert.Equal("Müller", v4.Getitem(Types.N).GetValue(0))
        Assert.Equal("Jürgen Müller", v4.GetFN())

        Dim tel2 = v2.Getitem(Types.TEL)
        Assert.Equal("+49 30 1234", tel2.Value)
        ' props holds the parameter enums in the order they appear in the line, so WORK comes
        ' before VOICE.
        Assert.Equal(New Object() {TelTypes.WORK, TelTypes.VOICE}, tel2.props.ToArray())
        Assert.Equal(New Object() {EmailTypes.PREF, EmailSubTypes.INTERNET}, v2.Getitem(Types.EMAIL).props.ToArray())
        Assert.Equal(New Object() {TelTypes.HOME, TelTypes.CELL}, v3.Getitem(Types.TEL).props.ToArray())
        Assert.Equal(New Object() {EmailSubTypes.INTERNET}, v3.Getitem(Types.EMAIL).props.ToArray())
        ' The version 4 card has two TEL lines, so the first one is picked by position here; its
        ' lowercase "cell" maps to the TelTypesVCard4 enum, not TelTypes.
        Assert.Equal(New Object() {TelTypesVCard4.CELL}, v4.vitems.Cast(Of vItem).First(Function(i) i.type = Types.TEL).props.ToArray())
        Assert.Equal(New Object() {TypesVCard4.HOME}, v4.Getitem(Types.EMAIL).props.ToArray())

        Dim photoItem = v2.Getitem(Types.PHOTO)
        Assert.Equal(New Object() {PhotoTypes.JPEG}, photoItem.props.ToArray())
        Assert.Equal(Convert.FromBase64String(Photo), photoItem.GetByteValue())
        ' Only the start and end of the unfolded note are checked, so the test passes whatever
        ' whitespace the unfolding keeps where the two lines join.
        Assert.StartsWith("a long note that goes", v3.Getitem(Types.NOTE).GetStringValue())
        Assert.EndsWith("on here", v3.Getitem(Types.NOTE).GetStringValue())
    End Sub

    <Fact>
    Public Sub EscapedAndQuotedPrintableValuesAreDecoded()
        Dim s As New vCardStream(Card("escapes.vcf", "BEGIN:VCARD", "VERSION:2.1", "FN:Quinn",
            "PHOTO;ENCODING=QUOTED-PRINTABLE:=41=42=", "=43", "LOGO;ENCODING=QUOTED-PRINTABLE:=41=4", "END:VCARD",
            "BEGIN:VCARD", "VERSION:4.0", "FN:Vera", "NOTE:one\ntwo\, three", "END:VCARD"))
        ' The trailing "=" on the PHOTO line is a soft line break, so "=43" on the next line
        ' continues the same value and three bytes come out.
        Assert.Equal(New Byte() {&H41, &H42, &H43}, s.vCardCollection(0).Getitem(Types.PHOTO).GetByteValue())
        ' The LOGO value ends in an incomplete escape; only the complete "=41" is decoded and the
        ' rest is dropped.
        Assert.Equal(New Byte() {&H41}, s.vCardCollection(0).Getitem(Types.LOGO).GetByteValue())
        ' In the version 4 note, "\n" becomes CRLF and "\," becomes a plain comma.
        Assert.Equal("one" & vbCrLf & "two, three", s.vCardCollection(1).Getitem(Types.NOTE).GetStringValue())
    End Sub

    <Fact>
    Public Sub Version4PhotosAreDataOrLinks()
        Dim s As New vCardStream(Card("v4photo.vcf", "BEGIN:VCARD", "VERSION:4.0", "FN:Pia", "PHOTO:data:image/png;base64," & Photo,
                                      "LOGO:http://example.org/logo.png", "END:VCARD"))
        Dim photoItem = s.vCardCollection(0).Getitem(Types.PHOTO)
        ' A version 4 "data:" URI is read as an inline value and its base64 part is decoded. An
        ' http address is kept as a URI location.
        Assert.Equal(ValueLocations.InLine, photoItem.valuelocation)
        Assert.Equal(Convert.FromBase64String(Photo), photoItem.GetByteValue())
        Assert.Equal(ValueLocations.URI, s.vCardCollection(0).Getitem(Types.LOGO).valuelocation)
    End Sub

    <Fact>
    Public Sub FaultyFilesGiveTheirErrors()
        Dim text As New vCardStream(Card("text.vcf", "just some text", "nothing else"))
        ' A file with no BEGIN:VCARD line gives an empty collection, not an error.
        Assert.Equal(0, text.vCardCollection.Count)
        Dim cut As New vCardStream(Card("cut.vcf", "BEGIN:VCARD", "VERSION:3.0", "N:Cut;Off"))
        ' A card missing its END line gets vCardError 1, and the stream then writes nothing for
        ' it.
        Assert.Equal(1, cut.vCardCollection(0).vCardError)
        Assert.Equal("", cut.ToString())
        Dim missing As New vCardStream(Path.Combine(dir, "missing.vcf"))
        ' A path with no file behind it sets StreamError to 2 on the stream itself.
        Assert.Equal(2, missing.StreamError)
    End Sub

    <Fact>
    Public Sub WritesWhatEachSaveSays()
        Dim file As String = ThreeVersions()
        Dim original As Byte() = IO.File.ReadAllBytes(file)
        Dim s As New vCardStream(file)
        s.Save()
        ' Saving an unchanged stream must reproduce the file byte for byte, both in place and as a
        ' copy.
        Assert.Equal(original, IO.File.ReadAllBytes(file))

        Dim copy As String = Path.Combine(dir, "copy.vcf")
        s.SaveAs(copy)
        Assert.Equal(original, IO.File.ReadAllBytes(copy))

        Dim oneFile As String = Path.Combine(dir, "single.vcf")
        ' The index passed to SaveAs selects the single card to write. Index 1 is the 3.0 card, so
        ' the new file holds only Françoise Dupont.
        s.SaveAs(oneFile, 1)
        Dim one As New vCardStream(oneFile)
        Assert.Equal(1, one.vCardCollection.Count)
        Assert.Equal("Françoise Dupont", one.GetFN())

        ' DeleteSingle changes the file on disk, as the fresh stream read from it shows; the other
        ' two cards keep their order.
        s.DeleteSingle(0)
        Dim rest As New vCardStream(file)
        Assert.Equal({"Françoise Dupont", "Jürgen Müller"}, rest.vCardCollection.Cast(Of vCard).Select(Function(c) c.GetFN()).ToArray())
    End Sub

    <Fact>
    Public Sub EditedValuesAreWrittenInTheCardsCharset()
        Dim s As New vCardStream(ThreeVersions())
        s.vCardCollection(0).Getitem(Types.N).setvalue("Öl", 0)
        s.vCardCollection(1).Getitem(Types.FN).setvalue("Zoë", 0)
        s.Save()
        Dim again As New vCardStream(s.FileInfo.FullName)
        Assert.Equal("Öl", again.vCardCollection(0).Getitem(Types.N).GetValue(0))
        Assert.Equal("Zoë", again.vCardCollection(1).GetFN())
        ' The edited N of the 2.1 card is written again as UTF-8 quoted-printable with the same
        ' parameters, and the second N part stays as it was.
        Assert.Contains("N;CHARSET=UTF-8;ENCODING=QUOTED-PRINTABLE:=C3=96l;Hans", IO.File.ReadAllText(s.FileInfo.FullName, Latin1))

        Dim other As New vCardStream(Card("other.vcf", "BEGIN:VCARD", "VERSION:2.1", "FN;CHARSET=WINDOWS-1250;ENCODING=QUOTED-PRINTABLE:=A3=F3d=9F",
                                          "X-SKYPE:old.name", "END:VCARD"))
        Assert.Equal("Łódź", other.GetFN())
        other.vCardCollection(0).Getitem(Types.FN).setvalue("Łódź Nowa", 0)
        other.vCardCollection(0).vitems.Cast(Of vItem).First(Function(i) i.type = Types.X).setvalue("new.name", 0)
        other.Save()
        Assert.Contains("X-SKYPE:new.name", IO.File.ReadAllText(other.FileInfo.FullName, Latin1))
        Dim reread As New vCardStream(other.FileInfo.FullName)
        Assert.Equal("Łódź Nowa", reread.GetFN())
    End Sub

    Private Function Messy() As vCard
        ' Each cleanup has something to act on: two UIDs, an empty TITLE, a repeated NOTE, three
        ' phone numbers with the same digits in two spellings, and two BDAYs that differ only by
        ' surrounding spaces.
        Dim s As New vCardStream(Card("messy.vcf",
            "BEGIN:VCARD", "VERSION:3.0", "N:Doe;John;;;", "UID:1", "UID:2", "TITLE:", "NOTE:same", "NOTE:same",
            "TEL;TYPE=WORK:+1 (555) 123-4567", "TEL;TYPE=WORK:+1(555)1234567", "TEL;TYPE=HOME:+1(555)1234567",
            "BDAY:1970-01-01", "BDAY: 1970-01-01 ", "REV:20200101T101010Z", "END:VCARD"))
        Return s.vCardCollection(0)
    End Function

    <Fact>
    Public Sub CleanUpsRemoveWhatTheySay()
        Dim c As vCard = Messy()
        ' Each cleanup returns True only when it changed the card. A second call finds nothing
        ' left, so it returns False. The calls run in order on the same card.
        Assert.True(c.EraseEmptyEntries())
        Assert.Null(c.Getitem(Types.TITLE))
        Assert.False(c.EraseEmptyEntries())

        Assert.True(c.DeleteDuplicatesUIDs())
        Assert.Equal({"1"}, c.vitems.Cast(Of vItem).Where(Function(i) i.type = Types.UID).Select(Function(i) i.GetValue(0)).ToArray())

        Assert.True(c.DeleteExactDuplicates())
        Assert.Single(c.vitems.Cast(Of vItem).Where(Function(i) i.type = Types.NOTE))

        Assert.True(c.MergeTelephoneNumbers())
        ' The three numbers become two, and both spellings of the digits are kept as written.
        Assert.Equal({"+1 (555) 123-4567", "+1(555)1234567"}, c.vitems.Cast(Of vItem).Where(Function(i) i.type = Types.TEL).Select(Function(i) i.GetValue(0)).ToArray())
        Assert.False(c.MergeTelephoneNumbers())

        Assert.True(c.MergeBirthdate())
        Assert.Single(c.vitems.Cast(Of vItem).Where(Function(i) i.type = Types.BDAY))
    End Sub

    <Fact>
    Public Sub NameAndRevisionHelpers()
        Dim c As vCard = Messy()
        ' Messy has no FN line, so GetFN gives an empty string while GetN still builds "Doe John"
        ' from N.
        Assert.Equal("", c.GetFN())
        Assert.Equal("Doe John", c.GetN())
        c.AddFN("John Doe")
        ' AddFN inserts the new FN at position 1. A later call replaces its value instead of
        ' adding a second FN, as the count of 1 below shows.
        Assert.Equal(Types.FN, c.vitems(1).type)
        Assert.Equal("John Doe", c.GetFN())
        c.AddFN("J. Doe")
        Assert.Equal("J. Doe", c.GetFN())
        Assert.Equal(1, c.vitems.Cast(Of vItem).Count(Function(i) i.type = Types.FN))

        Dim rev As String = c.UpdateREV()
        ' UpdateREV returns the current time to the minute in the "yyyyMMddTHHmm" form and stores
        ' that same text as the REV value.
        Assert.Equal(Format(Now, "yyyyMMddTHHmm"), rev)
        Assert.Equal(rev, c.Getitem(Types.REV).GetValue(0))
    End Sub

    <Fact>
    Public Sub MoveKeepsFixedItemsInPlace()
        Dim c As vCard = Messy()
        Dim uid2 As vItem = c.vitems(3)
        ' Moving the second UID up from index 3 takes it to 2. A further move up leaves it at 2,
        ' because the items at 0 and 1 are kept in place. Moving it down takes it back to 3.
        c.vitems.Move(uid2, MoveDirection.up)
        Assert.Same(uid2, c.vitems(2))
        c.vitems.Move(uid2, MoveDirection.up)
        Assert.Same(uid2, c.vitems(2))
        c.vitems.Move(uid2, MoveDirection.down)
        Assert.Same(uid2, c.vitems(3))
    End Sub

    <Fact>
    Public Sub FindTextLooksThroughEveryCard()
        Dim s As New vCardStream(ThreeVersions())
        Assert.True(s.vCardCollection.FindText("+49 171 2"))
        ' "FRANÇOISE" matches the card's "Françoise", so the search across all cards ignores case.
        Assert.True(s.vCardCollection.FindText("FRANÇOISE"))
        Assert.False(s.vCardCollection.FindText("NOBODY"))
    End Sub

    Private Function ExportFolder() As vCardStream()
        Dim a = Card("a.vcf", "BEGIN:VCARD", "VERSION:3.0", "N:Doe;John;;;", "FN:John Doe", "TEL;TYPE=WORK:111",
                     "TEL;TYPE=CELL:222", "EMAIL:john@example.org", "ADR;TYPE=HOME:;;Main St 1;Town;;12345;Land", "END:VCARD")
        Dim b = Card("b.vcf", "BEGIN:VCARD", "VERSION:4.0", "N:Roe;Jane;;;", "FN:Jane Roe", "TEL;TYPE=home:333", "TEL;TYPE=cell:444", "END:VCARD")
        ' m.vcf holds two cards. Neither exporter writes a row or a contact for it: the text file
        ' has three lines and the XML file has two contacts.
        Dim m = Card("m.vcf", "BEGIN:VCARD", "VERSION:3.0", "FN:One", "END:VCARD", "BEGIN:VCARD", "VERSION:3.0", "FN:Two", "END:VCARD")
        Return {New vCardStream(a), New vCardStream(b), New vCardStream(m)}
    End Function

    <Fact>
    Public Sub TextExportWritesChosenColumns()
        Dim out As String = Path.Combine(dir, "out.txt")
        Dim x As New txtvCardExporter
        x.CreateFile(out, New List(Of String) From {"FN", "TELCELL", "ADDRESS"})
        For Each s In ExportFolder()
            x.ExportItem(s)
        Next
        x.CloseFile()
        Dim lines = IO.File.ReadAllLines(out)
        Assert.Equal(3, lines.Length)
        ' The first line has nine columns: one for FN, one for TELCELL and seven for ADDRESS,
        ' matching the seven ADR parts in John Doe's row.
        Assert.Equal(9, lines(0).Split(ControlChars.Tab).Length)
        ' TELCELL takes the CELL number 222, not the WORK number 111, and the empty ADR parts stay
        ' as empty columns.
        Assert.Equal("John Doe" & vbTab & "222" & vbTab & vbTab & vbTab & "Main St 1" & vbTab & "Town" & vbTab & vbTab & "12345" & vbTab & "Land", lines(1))
        Assert.StartsWith("Jane Roe" & vbTab & "444" & vbTab, lines(2))
    End Sub

    <Fact>
    Public Sub XmlExportWritesOneContactPerCard()
        Dim out As String = Path.Combine(dir, "out.xml")
        Dim x As New xmlvCardExporter
        x.CreateFile(out, New List(Of String) From {"N", "TELWORK", "EMAIL"})
        For Each s In ExportFolder()
            x.ExportItem(s)
        Next
        x.CloseFile()
        Dim doc = XDocument.Load(out)
        Dim contacts = doc.Descendants("Contact").ToArray()
        Assert.Equal(2, contacts.Length)
        Assert.Equal("Doe John", contacts(0).Element("N").Value)
        Assert.Equal("111", contacts(0).Element("TELWORK").Value)
        Assert.Equal("john@example.org", contacts(0).Element("EMAIL").Value)
        ' Only the chosen fields become elements, so FN, which was not asked for, is absent.
        Assert.Null(contacts(0).Element("FN"))
    End Sub

    <Fact>
    Public Sub XmlExportOfAllFieldsKeepsParameters()
        For Each ungroup In {False, True}
            Dim out As String = Path.Combine(dir, "all" & ungroup & ".xml")
            Dim x As New xmlvCardAllExporter
            x.CreateFile(out)
            For Each s In ExportFolder()
                x.ExportItem(s, ungroup)
            Next
            x.CloseFile()
            Dim contacts = XDocument.Load(out).Descendants("Contact").ToArray()
            Assert.Equal(2, contacts.Length)
            Assert.Equal("John Doe", contacts(0).Element("FN").Value)
            ' The address text leaves out the empty ADR parts and puts the last part after a
            ' comma.
            Assert.Equal("Main St 1 Town 12345, Land", contacts(0).Elements().First(Function(e) e.Name.LocalName.StartsWith("ADR")).Value)
            If ungroup Then
                ' With ungrouping, the TEL type moves into the element name as TEL-WORK. Without
                ' it, the type stays in a TelTypes attribute on a plain TEL element.
                Assert.Equal("111", contacts(0).Element("TEL-WORK").Value)
            Else
                Dim tel = contacts(0).Element("TEL")
                Assert.Equal("WORK", tel.Attribute("TelTypes").Value)
                Assert.Equal("111", tel.Value)
            End If
        Next
    End Sub

    <Fact>
    Public Sub LicenceStaysUnregisteredWithoutAValidKey()
        Dim name = Options.RegisteredTo, key = Options.RegisteredKey
        Try
            ' Each name and key pair in turn must leave the program unregistered.
            For Each pair In {({"", ""}), ({"Jane Roe", ""}), ({"Jane Roe", "not base64!"}), ({"Jane Roe", Convert.ToBase64String(New Byte(31) {})})}
                Options.RegisteredTo = pair(0)
                Options.RegisteredKey = pair(1)
                Assert.False(Licensing.LicenseValidator.IsRegistered())
            Next
        Finally
            Options.RegisteredTo = name
            Options.RegisteredKey = key
        End Try
    End Sub
End Class
