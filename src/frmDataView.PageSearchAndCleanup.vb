' Draws the form's vCard file as printed pages, searches the cards from the toolstrip, writes
' vCard 2 cards out to their own files, and runs per-card cleanup commands. PrintPage resumes from
' the card and item indexes it stores in fields, so one pass over the collection can span several
' PrintPage events. SearchCards may save or reload the stream before scanning it. It then rebuilds
' the field controls and focuses the matching text box. The cleanup handlers share
' RefreshAfterEdit, which rebuilds the fields, updates REV and marks the form dirty.
Imports System.Text
Imports System.Resources
Imports vCardOrganizer.vCardDAL

Partial Public Class frmDataView
    Inherits System.Windows.Forms.Form

#Region "Printing Code"

    ''' <summary>
    ''' Called once per page. The page is left part way whenever the next row will not fit:
    ''' HasMorePages is set and _entryItemIndex is not advanced, so the next call starts with the
    ''' same item.
    ''' </summary>
    Private Sub PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs) Handles myDoc.PrintPage
        Dim startX As Integer = ev.MarginBounds.Left
        Dim startY As Integer = ev.MarginBounds.Top
        Dim myFont As Font = Font
        ' Height of one text line; every fit check against the bottom margin uses it as the
        ' minimum row height.
        Dim countheight As Integer = myFont.GetHeight(ev.Graphics)
        ' Unregistered copies get the extra header from DrawPageHeader before the normal page
        ' content.
        If Not Licensing.LicenseValidator.IsRegistered() Then
            DrawPageHeader(ev)
        End If
        ' The file name is centred in a band one line plus 5 pixels high at the top margin, and
        ' startY is moved past that band.
        Dim rectHeader As New RectangleF(ev.MarginBounds.Left, startY, _
                ev.MarginBounds.Right - ev.MarginBounds.Left, myFont.GetHeight + 5)
        Dim format As New StringFormat With {.Alignment = StringAlignment.Center}
        ev.Graphics.DrawString(Me.vCardStream.FileInfo.Name, myFont, New SolidBrush(Color.Black), rectHeader, format)
        startY += myFont.GetHeight + 5

        ' The footer band starts at the bottom margin, below the printable area. The page number
        ' sits at its left edge and today's date at its right.
        Dim rectPageNumber As New RectangleF(ev.MarginBounds.Left, ev.MarginBounds.Bottom, _
                ev.MarginBounds.Right - ev.MarginBounds.Left, countheight)
        Dim format2 As New StringFormat With {.Alignment = StringAlignment.Near}
        ev.Graphics.DrawString(Me._currentIndex, myFont, New SolidBrush(Color.Black), rectPageNumber, format2)
        ' _currentIndex serves as the running page number, so each PrintPage call adds one.
        _currentIndex += 1

        format2.Alignment = StringAlignment.Far
        ev.Graphics.DrawString(CStr(Date.Today), myFont, New SolidBrush(Color.Black), rectPageNumber, format2)

        Dim bottomY As Integer = ev.MarginBounds.Bottom

        ' The item icons come from the form's own resource image list. Indexes 1, 3, 4, 6, 7 and 8
        ' below are positions in that list.
        Dim rs As New ResourceManager(GetType(frmDataView))
        Dim rImageList As New ImageList
        rImageList.ImageSize = New Size(16, 16)
        rImageList.ImageStream = CType(rs.GetObject("FileViewIcon.ImageStream"), ImageListStreamer)
        rImageList.TransparentColor = Color.Transparent

        While Me._printCardIndex < vCardStream.vCardCollection.Count
            Dim v As vCard = vCardStream.vCardCollection(Me._printCardIndex)
            ' Fit check before any work: if a line would reach the bottom margin, the page ends
            ' and this item is retried on the next page.
            While Me._entryItemIndex < v.vitems.Count
                If startY + countheight >= bottomY Then
                    ev.HasMorePages = True
                    Exit Sub
                End If

                Dim it As vCardDAL.vItem = v.vitems(Me._entryItemIndex)

                ' Holds each parameter of the item as an icon, plus any unknown string parameters
                ' as text when the option is on. The list goes to DrawTableRow.
                Dim images As New ArrayList
                Dim i As Integer
                With it.props
                    ' Each parameter is checked against every enum type. A HOME parameter maps to
                    ' image 4 whether it is a TelTypes, AdrTypes, TypesVCard4, TelTypesVCard4 or
                    ' EmailTypes value.
                    For i = 0 To .Count - 1
                        If TypeOf .Item(i) Is TelTypes Then
                            If .Item(i) = TelTypes.PREF Then images.Add(rImageList.Images(1))
                            If .Item(i) = TelTypes.HOME Then images.Add(rImageList.Images(4))
                            If .Item(i) = TelTypes.CELL Then images.Add(rImageList.Images(6))
                            If .Item(i) = TelTypes.FAX Then images.Add(rImageList.Images(7))
                            If .Item(i) = TelTypes.WORK Then images.Add(rImageList.Images(8))
                        End If

                        If TypeOf .Item(i) Is AdrTypes Then
                            If .Item(i) = AdrTypes.PREF Then images.Add(rImageList.Images(1))
                            If .Item(i) = AdrTypes.HOME Then images.Add(rImageList.Images(4))
                            If .Item(i) = AdrTypes.WORK Then images.Add(rImageList.Images(8))
                            If .Item(i) = AdrTypes.POSTAL Then images.Add(rImageList.Images(3))
                        End If

                        If TypeOf .Item(i) Is TypesVCard4 Then
                            If .Item(i) = TypesVCard4.HOME Then images.Add(rImageList.Images(4))
                            If .Item(i) = TypesVCard4.WORK Then images.Add(rImageList.Images(8))
                        End If

                        If TypeOf .Item(i) Is TelTypesVCard4 Then
                            If .Item(i) = TelTypesVCard4.HOME Then images.Add(rImageList.Images(4))
                            If .Item(i) = TelTypesVCard4.WORK Then images.Add(rImageList.Images(8))
                            If .Item(i) = TelTypesVCard4.CELL Then images.Add(rImageList.Images(6))
                            If .Item(i) = TelTypesVCard4.FAX Then images.Add(rImageList.Images(7))
                        End If
                        If TypeOf .Item(i) Is EmailTypes Then
                            If .Item(i) = EmailTypes.PREF Then images.Add(rImageList.Images(1))
                            If .Item(i) = EmailTypes.HOME Then images.Add(rImageList.Images(4))
                            If .Item(i) = EmailTypes.WORK Then images.Add(rImageList.Images(8))
                        End If
                        If Options.ShowUnknownParameters AndAlso TypeOf .Item(i) Is String Then
                            Dim s As String = CStr(.Item(i))
                            ' Two known prefixes are removed from the unknown parameter text
                            ' before it is added as a label.
                            If s.StartsWith(Resources2.StringLookup.WIGQq7NGJp(2022)) Then s = s.Substring(Resources2.StringLookup.WIGQq7NGJp(2022).Length)
                            If s.StartsWith(Resources2.StringLookup.WIGQq7NGJp(2936)) Then s = s.Substring(Resources2.StringLookup.WIGQq7NGJp(2936).Length)
                            images.Add(s)
                        End If
                    Next

                    ' VB Select Case does not fall through. UNKNOW, AGENT, REV and VERSION items
                    ' therefore print nothing. SOUND prints only when its value is a URL or URI
                    ' reference.
                    Select Case it.type
                        Case Types.UNKNOW
                        Case Types.AGENT
                        Case Types.REV
                        Case Types.VERSION
                        Case Types.SOUND
                            If it.valuelocation = ValueLocations.URL Or it.valuelocation = ValueLocations.URI Then
                                If startY + countheight < bottomY Then
                                    DrawTableRow(ev, myFont, startX, startY, it.displaylabel, it.GetStringValue, images)
                                Else
                                    ev.HasMorePages = True
                                    Exit Sub
                                End If
                            End If
                        Case Types.PHOTO, Types.LOGO
                            If it.valuelocation = ValueLocations.URL Or it.valuelocation = ValueLocations.URI Then
                                If startY + countheight < bottomY Then
                                    DrawTableRow(ev, myFont, startX, startY, it.displaylabel, it.GetStringValue, images)
                                Else
                                    ev.HasMorePages = True
                                    Exit Sub
                                End If
                            Else
                                ' Embedded image data is decoded from the bytes. Empty data prints
                                ' nothing, and data that fails to decode shows an error message
                                ' box and the item is skipped.
                                Dim data As Byte() = it.GetByteValue
                                If data.Length <> 0 Then
                                    Dim stream As New IO.MemoryStream(data)
                                    Try
                                        Dim imgLogo As System.Drawing.Image = Drawing.Image.FromStream(stream)
                                        If startY + imgLogo.Height < bottomY Then
                                            DrawPhotoRow(ev, myFont, startX, startY, it.displaylabel, imgLogo)
                                        Else
                                            ' The image does not fit on this page. If it would fit
                                            ' on a fresh page below the title band, the page is
                                            ' ended so it prints next time. Otherwise it could
                                            ' never fit, so a text row with a fixed string is
                                            ' printed instead, which keeps the page loop from
                                            ' repeating forever.
                                            If ev.MarginBounds.Top + myFont.GetHeight + 5 + imgLogo.Height < bottomY Then
                                                ev.HasMorePages = True
                                                Exit Sub
                                            Else
                                                DrawTableRow(ev, myFont, startX, startY, it.displaylabel, Resources2.StringLookup.WIGQq7NGJp(12254), images)
                                            End If
                                        End If
                                    Catch ex As Exception
                                        mdlMain.MessageBox(Resources2.StringLookup.WIGQq7NGJp(10568), Resources2.StringLookup.WIGQq7NGJp(10604), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End Try
                                End If
                            End If
                        Case Types.ADR
                            ' Address rows need room for seven lines. Values 0 to 3 are each
                            ' followed by one separator. Values 4 and 5 get the other separator
                            ' only when they are non-empty, and value 6 ends the text. Example:
                            ' values 4 and 5 empty, 6 = "X" gives v0 s v1 s v2 s v3 s X.
                            Dim lines As Integer = 7
                            If startY + countheight * lines < bottomY Then
                                Dim i2 As Integer
                                Dim s2 As New StringBuilder
                                For i2 = 0 To lines - 4
                                    s2.Append(it.GetValue(i2))
                                    s2.Append(Resources2.StringLookup.WIGQq7NGJp(1288))
                                Next
                                s2.Append(it.GetValue(4))
                                If it.GetValue(4).Length > 0 Then
                                    s2.Append(Resources2.StringLookup.WIGQq7NGJp(1126))
                                End If
                                s2.Append(it.GetValue(5))
                                If it.GetValue(5).Length > 0 Then
                                    s2.Append(Resources2.StringLookup.WIGQq7NGJp(1126))
                                End If
                                s2.Append(it.GetValue(6))
                                DrawTableRow(ev, myFont, startX, startY, it.displaylabel, s2.ToString, images)
                            Else
                                ev.HasMorePages = True
                                Exit Sub
                            End If

                        Case Else
                            ' The row height is the measured height of the value text plus 5. It
                            ' uses the same fit-now, fit-on-new-page or print-placeholder choice
                            ' as images.
                            Dim i3 = MeasureTextHeight(ev, Font, it.GetStringValue) + 5
                            If startY + i3 < bottomY Then
                                Dim value As String
                                If it.values.Count <= 1 Then
                                    value = it.GetStringValue
                                Else
                                    Dim i2 As Integer
                                    Dim s2 As New StringBuilder
                                    For i2 = 0 To it.values.Count - 1
                                        ' A separator goes before a value only when the previous
                                        ' value was non-empty. Example: values "A", "", "C" give
                                        ' "A", separator, then "" and "C", so the text is A +
                                        ' separator + C.
                                        If i2 > 0 AndAlso it.GetValue(i2 - 1).Length > 0 Then
                                            s2.Append(Resources2.StringLookup.WIGQq7NGJp(1126))
                                        End If
                                        s2.Append(it.GetValue(i2))
                                    Next
                                    value = s2.ToString
                                End If
                                DrawTableRow(ev, myFont, startX, startY, it.displaylabel, value, images)
                            Else
                                If ev.MarginBounds.Top + myFont.GetHeight + 5 + i3 < bottomY Then
                                    ev.HasMorePages = True
                                    Exit Sub
                                Else
                                    DrawTableRow(ev, myFont, startX, startY, it.displaylabel, Resources2.StringLookup.WIGQq7NGJp(12254), images)
                                End If
                            End If
                    End Select
                End With
                ' Reached only after the item has been handled, so a page break never skips an
                ' item.
                Me._entryItemIndex += 1
            End While

            ' Card finished: move to the next card, restart at its first item, and leave a
            ' 15-pixel gap.
            Me._printCardIndex += 1
            Me._entryItemIndex = 0
            startY += 15
        End While
    End Sub
#End Region

#Region "Toolstrip Search"

    Private Sub OnSearchKeyPress(ByVal sender As System.Object, _
            ByVal e As System.Windows.Forms.KeyPressEventArgs) _
            Handles ToolStripTextSearch.KeyPress
        ' One specific key in the search box starts the search; it is marked handled so the text
        ' box does not process it.
        If e.KeyChar = Resources2.StringLookup.WIGQq7NGJp(3150) Then
            SearchCards(sender, Nothing)
            e.Handled = True
        End If
    End Sub

    Private Sub SearchCards(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles ToolStripButtonSearch.Click

        ' Captured before the toolstrip takes focus. With Ctrl held, the focused field decides
        ' where the search continues.
        Dim activeCtrl As Control = ActiveControl
        Dim strSearch As String = ToolStripTextSearch.Text.ToUpper
        FormToolStrip.Select()
        ' Unsaved edits must be settled before scanning. Yes saves, and the search stops if saving
        ' fails. Any other answer reloads the stream and drops the edits.
        If _isDirty Then
            Select Case mdlMain.MessageBox(Resources2.StringLookup.WIGQq7NGJp(11088), Resources2.StringLookup.WIGQq7NGJp(11114), MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                Case DialogResult.Yes
                    If Not Save() Then Exit Sub
                Case Else
                    ReloadStream(True, False)
            End Select
        End If

        Dim actVCard As vCard = vCardStream.vCardCollection(vCardIndex)
        Dim searchPropertyIndex As Integer = 0
        Dim searchProperty As vCardDAL.vItem = Nothing

        If Not activeCtrl Is Nothing Then
            ' With Ctrl held, the search starts at the item after the one bound to the focused
            ' control, so repeated Ctrl searches step through the matches.
            If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
                searchProperty = DirectCast(activeCtrl.Tag, vCardDAL.vItem)
                If Not searchProperty Is Nothing Then
                    For i As Integer = 0 To actVCard.vitems.Count - 1
                        If actVCard.vitems(i).Equals(searchProperty) Then
                            searchPropertyIndex = i + 1
                            Exit For
                        End If
                    Next
                End If
            End If
        End If

        Dim searchComplete As Boolean = False
        ' With Ctrl the scan begins at the current card, otherwise at card 0. Every later card
        ' restarts at item 0.
        Dim SearchCardIndex As Object = IIf((Control.ModifierKeys And Keys.Control) = Keys.Control, vCardIndex, 0)
        While SearchCardIndex < vCardStream.vCardCollection.Count
            actVCard = vCardStream.vCardCollection(CInt(SearchCardIndex))
            While searchPropertyIndex < actVCard.vitems.Count
                ' FindText is given the upper-cased search text.
                If actVCard.vitems(searchPropertyIndex).FindText(strSearch) Then
                    searchProperty = actVCard.vitems(searchPropertyIndex)
                    searchComplete = True
                    Exit While
                End If
                searchPropertyIndex += 1
            End While
            If searchComplete Then Exit While

            SearchCardIndex += 1
            searchPropertyIndex = 0
        End While

        If searchComplete Then
            ' The found card becomes current and its controls are rebuilt, so the control lookup
            ' below uses the new controls.
            vCardIndex = CInt(SearchCardIndex)
            CreateFields()
            For Each ctl As Control In pnlClient.Controls
                If Not ctl.Tag Is Nothing AndAlso ctl.Tag.Equals(searchProperty) Then
                    Dim startCtl As Control = ctl
                    ' From the first control bound to the found item, walk forward in tab order
                    ' through text boxes of the same item until one contains the search text.
                    While Not startCtl Is Nothing AndAlso startCtl.Text.ToUpper.IndexOf(strSearch) = -1 AndAlso startCtl.Tag.Equals(searchProperty)
                        startCtl = GetNextControl(startCtl, True)
                        While Not startCtl Is Nothing AndAlso Not TypeOf startCtl Is TextBox
                            startCtl = GetNextControl(startCtl, True)
                        End While
                    End While
                    If Not startCtl Is Nothing AndAlso startCtl.Tag.Equals(searchProperty) Then
                        startCtl.Focus()
                        Exit For
                    Else
                        ' No text box of that item contains the text, so focus falls back to the
                        ' item's first control.
                        ctl.Focus()
                        Exit For
                    End If
                End If
            Next
        Else
            mdlMain.MessageBox(Resources2.StringLookup.WIGQq7NGJp(12264), Resources2.StringLookup.WIGQq7NGJp(12286), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

#End Region

#Region "Multi-Contact Context-Menu"

    Private Sub SearchBoxGotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles ToolStripTextSearch.Enter
        ' The text box's colour is saved on entry so the Leave handler can restore it after the
        ' highlight colour.
        _normalColor = ToolStripTextSearch.BackColor
        ToolStripTextSearch.BackColor = _backColor
    End Sub

    Private Sub SearchBoxLostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles ToolStripTextSearch.Leave
        ToolStripTextSearch.BackColor = _normalColor
    End Sub

#Region "batch save"

    ''' <summary>
    ''' Each card with version 2 is rebuilt from the new-card template into its own stream. It is
    ''' saved next to the source file with a running number j from 1, then removed from the source.
    ''' </summary>
    Private Sub SplitVersion2Cards(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles ToolStripButton1.Click
        Dim i As Integer = 0
        Dim j As Integer = 1
        Dim strPath As String = vCardStream.FileInfo.DirectoryName
        While i < vCardStream.vCardCollection.Count - 1
            If vCardStream.vCardCollection(i).vCardVersion = 2 Then
                Dim vs As New vCardStream(Options.newtemplate.FullName)

                ' Only the template card's first item is kept. All other template items are
                ' removed before the source items are copied in.
                Do While vs.vCardCollection(0).vitems.Count > 1
                    vs.vCardCollection(0).vitems.RemoveAt(1)
                Loop

                For Each it As vCardDAL.vItem In vCardStream.vCardCollection(i).vitems
                    If it.type <> vCardDAL.Types.VERSION Then
                        ' N values are joined with a separator and written as a new line with a
                        ' fixed prefix. FN is rebuilt from GetFN. VERSION is skipped and kept from
                        ' the template. Everything else is copied as its text form.
                        If it.type = vCardDAL.Types.N Then
                            Dim itm As vCardDAL.vItem = vCardStream.vCardCollection(i).Getitem(vCardDAL.Types.N)
                            Dim sb As New StringBuilder
                            Dim x2 As Object
                            For x2 = 0 To itm.values.Count - 2
                                sb.Append(itm.GetValue(x2) & Resources2.StringLookup.WIGQq7NGJp(1190))
                            Next
                            sb.Append(itm.GetValue(itm.values.Count - 1))
                            vs.vCardCollection(0).Add(Resources2.StringLookup.WIGQq7NGJp(12300) & sb.ToString, vCardDAL.Encoding.Normal)
                        ElseIf it.type = vCardDAL.Types.FN Then
                            vs.vCardCollection(0).Add(Resources2.StringLookup.WIGQq7NGJp(1384) & vCardStream.vCardCollection(i).GetFN, vCardDAL.Encoding.Normal)
                        Else
                            vs.vCardCollection(0).Add(it.ToString, vCardDAL.Encoding.Normal)
                        End If
                    End If

                Next

                vs.SaveAs(strPath & Resources2.StringLookup.WIGQq7NGJp(11200) & j.ToString & Resources2.StringLookup.WIGQq7NGJp(11206))
                j += 1
                SyncLock Me
                    ' After removing card i, the stream is read again from its file. i stays the
                    ' same because the next card now sits at index i.
                    vCardStream.DeleteSingle(i)
                End SyncLock
                vCardStream = New vCardStream(vCardStream.FileInfo.FullName)
            Else
                i += 1
            End If

        End While
    End Sub

#End Region

    Private Sub EraseEmptyEntriesClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEraseEmptyEntries.Click
        ' Each cleanup handler acts on the current card and returns True only if it changed
        ' something. Only then are the fields refreshed and the form marked dirty.
        If vCardStream.vCardCollection(vCardIndex).EraseEmptyEntries Then RefreshAfterEdit()
    End Sub

    Private Sub DeleteDuplicateUidsClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteDuplicatesUIDs.Click
        If vCardStream.vCardCollection(vCardIndex).DeleteDuplicatesUIDs Then RefreshAfterEdit()
    End Sub

    Private Sub MergeTelephoneNumbersClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMergeTelephoneNumbers.Click
        If vCardStream.vCardCollection(vCardIndex).MergeTelephoneNumbers Then RefreshAfterEdit()
    End Sub

    Private Sub MergeBirthdateClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMergeBirthdate.Click
        If vCardStream.vCardCollection(vCardIndex).MergeBirthdate Then RefreshAfterEdit()
    End Sub

    Private Sub DeleteExactDuplicatesClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteExactDuplicates.Click
        If vCardStream.vCardCollection(vCardIndex).DeleteExactDuplicates Then RefreshAfterEdit()
    End Sub

    ''' <summary>
    ''' Rebuilds the field controls for the edited card, updates its REV and marks it unsaved, so a
    ''' later search or close asks about saving.
    ''' </summary>
    Private Sub RefreshAfterEdit()
        CreateFields()
        UpdateREV()
        _isDirty = True
    End Sub

    ''' <summary>
    ''' Runs the five cleanups in this order. Each one works on the card as the previous one left
    ''' it, and each refreshes only if it made a change.
    ''' </summary>
    Private Sub RunAllCleanups(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuApplyAll.Click
        EraseEmptyEntriesClick(sender, e)
        DeleteDuplicateUidsClick(sender, e)
        MergeTelephoneNumbersClick(sender, e)
        MergeBirthdateClick(sender, e)
        DeleteExactDuplicatesClick(sender, e)
    End Sub

#End Region

End Class
