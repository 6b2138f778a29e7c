' Builds and maintains the editing panel for the card at vCardIndex in vCardStream. CreateFields
' sets the navigation buttons and menus, disposes the old controls, then walks the card's vitems
' and places labels, text boxes, picture boxes and link labels, threading one vertical cursor,
' top, through every Add helper by reference. The text boxes raise ChangedByUser to
' UpdateRevAndMarkDirty. Erase and move requests go to OnEraseItem and OnMoveItem, which change
' the card's item list and then rebuild the whole panel with CreateFields. TrackShiftKey and
' MoveFocusOnEnter share _isModified, relying on KeyDown firing before KeyPress, and
' HandleLinkClicked opens sound or agent data through temporary files.
Imports System.IO

Partial Public Class frmDataView
    Inherits Form

    ''' <summary>
    ''' Create a TextBoxPlus object for a data field and place it on the screen
    ''' </summary>
    ''' <param name="obj">Object to be edited in the textbox. Either a vItem or a VItemProperty object</param>
    ''' <param name="s">Data to display in the textbox</param>
    ''' <param name="multiline">Flag if the text box is allowed to be multiline </param>
    ''' <param name="isreadonly">Flag if the text box is readonly </param>
    ''' <param name="top">Vertical placement of the box</param>
    ''' <param name="left">Horizontal placement of the box</param>
    ''' <param name="width">Width of the Window</param>
    ''' <param name="vItemValueindex">If obj is a VItemproperty, this indicates if this is the first, second etc</param>
    ''' <param name="sStatusBar">Data to display on the statusbar</param>
    Private Sub AddTextField(ByVal obj As Object, ByVal s As String, ByVal multiline As Boolean, ByVal isreadonly As Boolean, ByRef top As Integer, ByVal sstatusbar As String, Optional ByVal left As Integer = 0, Optional ByVal width As Integer = 0, Optional ByVal vItemValueindex As Integer = 0)
        ' A plain TextBoxPlus has no erase or move events, so AddItemTextField is used instead
        ' wherever a row needs those commands.
        Dim frmC As New TextBoxPlus

        If isreadonly Then frmC.ReadOnly = True

        frmC.Top = top
        ' left is an offset from ClientLeft, so callers place boxes side by side on one row by
        ' passing cumulative offsets such as 0, 90, 180.
        frmC.Left = ClientLeft + left
        ' A width of 0 means fill the panel less ClientLeft and a 100-pixel margin; for example, a
        ' 600-pixel panel with ClientLeft 20 gives 480.
        frmC.Width = IIf(width = 0, pnlClient.Width - ClientLeft - 100, width)
        frmC.Text = s

        frmC.TextOnStatusBar = sstatusbar
        frmC.StatusBar = Me.StatusBar

        ' A multiline box grows by ClientStep and pushes the caller's top down by the same amount
        ' through ByRef, so the next row starts below it.
        If multiline Then
            frmC.Multiline = True
            frmC.Height += ClientStep
            frmC.ScrollBars = ScrollBars.Both
            top += ClientStep
        End If

        ' Only user edits raise ChangedByUser, so setting Text above does not mark the form dirty.
        AddHandler frmC.ChangedByUser, AddressOf UpdateRevAndMarkDirty
        pnlClient.Controls.Add(frmC)

        ' Tag holds the edited object and vItemValueIndex the component position; for ORG, N and
        ' ADR this index matches the GetValue position the text came from.
        frmC.Tag = obj
        frmC.vItemValueIndex = vItemValueindex

        ' Enter/Tab and Shift tracking are wired only once _isInitialized is set; boxes built
        ' before that get neither handler.
        If _isInitialized Then
            AddHandler frmC.KeyPress, AddressOf MoveFocusOnEnter
            AddHandler frmC.KeyDown, AddressOf TrackShiftKey
        End If


    End Sub
    ''' <summary>
    ''' Create a TextBoxPlusWithProps object for a data field and place it on the screen
    ''' This object allows specific property Edit buttons to be placed adjecent to the textbox
    ''' </summary>
    ''' <param name="obj">Object to be edited in the textbox. Either a vItem or a VItemProperty object</param>
    ''' <param name="s">Data to display in the textbox</param>
    ''' <param name="multiline">Flag if the text box is allowed to be multiline </param>
    ''' <param name="isreadonly">Flag if the text box is readonly </param>
    ''' <param name="top">Vertical placement of the box</param>
    ''' <param name="left">Horizontal placement of the box</param>
    ''' <param name="width">Width of the Window</param>
    ''' <param name="vItemValueindex">If obj is a VItemproperty, this indicates if this is the first, second etc</param>
    ''' <param name="sStatusBar">Data to display on the statusbar</param>
    Private Sub AddItemTextField(ByVal obj As Object, ByVal s As String, ByVal multiline As Boolean, ByVal isreadonly As Boolean, ByRef top As Integer, ByVal sstatusbar As String, Optional ByVal left As Integer = 0, Optional ByVal width As Integer = 0, Optional ByVal vItemValueindex As Integer = 0)

        ' obj must be a vItem here, otherwise CType throws before any box is created.
        Dim frmC As New TextBoxPlusWithProps(CType(obj, vCardDAL.vItem))

        If isreadonly Then frmC.ReadOnly = True

        frmC.Top = top
        frmC.Left = ClientLeft + left
        frmC.Width = IIf(width = 0, pnlClient.Width - ClientLeft - 100, width)
        frmC.Text = s

        frmC.TextOnStatusBar = sstatusbar
        frmC.StatusBar = Me.StatusBar

        ' Items flagged as not erasable keep the box but lose the erase, move-up and move-down
        ' commands.
        If TypeOf obj Is vCardDAL.vItem AndAlso Not CType(obj, vCardDAL.vItem).isErasaable Then
            frmC.GetEraseItem().Enabled = False
            frmC.GetMoveDownItem().Enabled = False
            frmC.GetMoveUpItem().Enabled = False
        End If

        If multiline Then
            frmC.Multiline = True
            frmC.Height += ClientStep
            frmC.ScrollBars = ScrollBars.Both
            top += ClientStep
        End If

        AddHandler frmC.ChangedByUser, AddressOf UpdateRevAndMarkDirty
        ' Both events lead to handlers that edit the card's item list and rebuild the panel from
        ' scratch.
        AddHandler frmC.ErasevItem, AddressOf OnEraseItem
        AddHandler frmC.MoveItem, AddressOf OnMoveItem

        pnlClient.Controls.Add(frmC)

        frmC.Tag = obj
        frmC.vItemValueIndex = vItemValueindex

        If _isInitialized Then
            AddHandler frmC.KeyPress, AddressOf MoveFocusOnEnter
            AddHandler frmC.KeyDown, AddressOf TrackShiftKey
        End If


    End Sub

    ''' <summary>
    ''' Rebuilds every control in pnlClient from the current card, sets navigation and menu state,
    ''' and clears _isDirty.
    ''' </summary>
    Public Function CreateFields() As Boolean
        ' vCardIndex must be a valid index into vCardCollection, otherwise Item throws.
        Dim vCard As vCardDAL.vCard = vCardStream.vCardCollection.Item(vCardIndex)

        ' Last and First start disabled and are enabled only together with Next and Prev; for
        ' example, with 3 cards at index 2, Next and Last are off while Prev and First are on.
        ToolStripButtonLast.Enabled = False
        ToolStripButtonFirst.Enabled = False
        If vCardIndex < vCardStream.vCardCollection.Count - 1 Then
            ToolStripButtonNext.Enabled = True
            ToolStripButtonLast.Enabled = True
        Else
            ToolStripButtonNext.Enabled = False
        End If

        If vCardIndex > 0 Then
            ToolStripButtonPrev.Enabled = True
            ToolStripButtonFirst.Enabled = True
        Else
            ToolStripButtonPrev.Enabled = False
        End If
        ' The Go To menu entries mirror the toolbar buttons just set.
        mnuGoToLast.Enabled = ToolStripButtonLast.Enabled
        mnuGoToFirst.Enabled = ToolStripButtonFirst.Enabled
        mnuGoToPrev.Enabled = ToolStripButtonPrev.Enabled
        mnuGoToNext.Enabled = ToolStripButtonNext.Enabled

        ' A collection holding a single card hides the position label and the delete-single and Go
        ' To menus.
        If vCardIndex = 0 AndAlso vCardStream.vCardCollection.Count = 1 Then
            lblPos.Visible = False
            mnuDeleteSingle.Visible = False
            mnuGoTo.Visible = False
        Else
            ' The position is shown 1-based, so index 0 of 5 reads as 1, then vbTo, then 5.
            lblPos.Text = CStr(vCardIndex + 1) + StringTable.vbTo + CStr(vCardStream.vCardCollection.Count)
            lblPos.Visible = True

            Using gg As Graphics = Me.CreateGraphics()
                ' The label is sized for the count in both places, the widest text it can show;
                ' with 12 cards it measures "12" vbTo "12", so "3" vbTo "12" also fits. The
                ' measurement is capped at 495.
                Dim xws As SizeF = gg.MeasureString(CStr(vCardStream.vCardCollection.Count) + StringTable.vbTo + CStr(vCardStream.vCardCollection.Count), lblPos.Font, 495)
                lblPos.Width = CInt(xws.Width)
            End Using

            mnuDeleteSingle.Visible = True
            mnuGoTo.Visible = True
        End If

        ' Disposing a control removes it from its parent, so the loop runs over a copied array
        ' rather than the live Controls collection.
        For Each oldControl As Control In pnlClient.Controls.Cast(Of Control)().ToArray() : oldControl.Dispose() : Next
        pnlClient.Controls.Clear()
        ' top is the running vertical cursor that every Add helper below advances by reference.
        Dim top As Integer = ClientTop

        Dim grouplevel As Integer = 0
        Dim langcode As String = String.Empty

        For Each vItem As vCardDAL.vItem In vCard.vitems
            If vItem.group Then
                ' The group level is the character code of the last character of groupP; a name
                ' ending in "A" gives 65. Ungrouped items use 0.
                grouplevel = Asc(vItem.groupP(vItem.groupP.Length - 1))
            Else
                grouplevel = 0
            End If

            ' langcode wraps the language name in ptLANG and ptLANGEnd and is appended to the
            ' status-bar text of language-aware fields.
            If vItem.Language IsNot Nothing Then
                langcode = StringTable.ptLANG + vItem.Language.Name + StringTable.ptLANGEnd
            Else
                langcode = String.Empty
            End If

            Select Case vItem.type
                ' UNKNOW items produce no control, REV goes to ShowRevisionStatus, and VERSION is
                ' shown only in status bar panel index 2.
                Case vCardDAL.Types.UNKNOW

                Case vCardDAL.Types.REV

                    ShowRevisionStatus(CStr(vItem.Value)) 'sep 2013

                Case vCardDAL.Types.VERSION

                    StatusBar.Items(2).Text = CStr(vItem.Value)     'sep 2 013
                Case vCardDAL.Types.ORG
                    AddLabel(vItem.displaylabel, top, grouplevel)

                    ' The row is split into thirds; the Double from / is rounded into a Long, so
                    ' 480 gives 160 and boxes at 0, 160 and 320. Only the third box carries erase
                    ' and move commands.
                    Dim partwidth As Long = (pnlClient.Width - ClientLeft - 100) / 3
                    ' Every field of a card whose vCardError is above 0 is read-only.
                    AddTextField(vItem, vItem.GetValue(0), False, vCard.vCardError > 0, top, StringTable.vbOrganisation, 0, partwidth)
                    AddTextField(vItem, vItem.GetValue(1), False, vCard.vCardError > 0, top, StringTable.vbDevision, partwidth, partwidth, 1)
                    AddItemTextField(vItem, vItem.GetValue(2), False, vCard.vCardError > 0, top, StringTable.vbDepartment, 2 * partwidth, partwidth, 2)

                    top += ClientStep

                Case vCardDAL.Types.N

                    AddLabel(vItem.displaylabel, top, grouplevel)
                    AddTextField(vItem, vItem.GetValue(0), vItem.encoding = vCardDAL.Encoding.QuotedPrintable, vCard.vCardError > 0, top, StringTable.vbFamilyname + langcode, 0, 90)
                    ' Quoted-printable makes each name box multiline, which advances top;
                    ' subtracting ClientStep after each keeps all five boxes on one row at offsets
                    ' 0, 90, 180, 270 and 320, leaving only the last box's extra step.
                    If vItem.encoding = vCardDAL.Encoding.QuotedPrintable Then top -= ClientStep

                    AddTextField(vItem, vItem.GetValue(1), vItem.encoding = vCardDAL.Encoding.QuotedPrintable, vCard.vCardError > 0, top, StringTable.vbGivenname + langcode, 90, 90, 1)
                    If vItem.encoding = vCardDAL.Encoding.QuotedPrintable Then top -= ClientStep

                    AddTextField(vItem, vItem.GetValue(2), vItem.encoding = vCardDAL.Encoding.QuotedPrintable, vCard.vCardError > 0, top, StringTable.vbAddional + langcode, 180, 90, 2)
                    If vItem.encoding = vCardDAL.Encoding.QuotedPrintable Then top -= ClientStep

                    AddTextField(vItem, vItem.GetValue(3), vItem.encoding = vCardDAL.Encoding.QuotedPrintable, vCard.vCardError > 0, top, StringTable.vbPrefixes + langcode, 270, 50, 3)
                    If vItem.encoding = vCardDAL.Encoding.QuotedPrintable Then top -= ClientStep

                    AddTextField(vItem, vItem.GetValue(4), vItem.encoding = vCardDAL.Encoding.QuotedPrintable, vCard.vCardError > 0, top, StringTable.vbSuffixes + langcode, 320, 50, 4)

                    top += ClientStep

                Case vCardDAL.Types.ADR

                    AddLabel(vItem.displaylabel, top, grouplevel)
                    ' The first four address parts are stacked on separate rows spaced ClientStep
                    ' minus ClientStepSmall, and state, postal code and country share the last
                    ' row. The PO box box carries the item's erase and move commands.
                    AddItemTextField(vItem, vItem.GetValue(0), False, vCard.vCardError > 0, top, StringTable.adr_Postofficebox, 0, 0, 0)
                    top += ClientStep - ClientStepSmall

                    ' For quoted-printable items, AddTextField also adds ClientStep to top here,
                    ' on top of the row spacing that follows.
                    AddTextField(vItem, vItem.GetValue(1), vItem.encoding = vCardDAL.Encoding.QuotedPrintable, vCard.vCardError > 0, top, StringTable.adr_extended, 0, 0, 1)
                    top += ClientStep - ClientStepSmall

                    AddTextField(vItem, vItem.GetValue(2), vItem.encoding = vCardDAL.Encoding.QuotedPrintable, vCard.vCardError > 0, top, StringTable.adr_street, 0, 0, 2)
                    top += ClientStep - ClientStepSmall

                    AddTextField(vItem, vItem.GetValue(3), False, vCard.vCardError > 0, top, StringTable.vbCity, 0, 0, 3)
                    top += ClientStep - ClientStepSmall

                    AddTextField(vItem, vItem.GetValue(4), False, vCard.vCardError > 0, top, StringTable.adr_state, 0, 100, 4)
                    AddTextField(vItem, vItem.GetValue(5), False, vCard.vCardError > 0, top, StringTable.adr_postalcode, 100, 50, 5)
                    AddTextField(vItem, vItem.GetValue(6), False, vCard.vCardError > 0, top, StringTable.vbCountry, 150, 160, 6)
                    top += ClientStep

                Case vCardDAL.Types.FN
                    AddLabel(vItem.displaylabel, top, grouplevel)
                    ' FN is a single value, so the whole Value goes into one full-width box with
                    ' the item commands.
                    AddItemTextField(vItem, CStr(vItem.Value), vItem.encoding = vCardDAL.Encoding.QuotedPrintable, vCard.vCardError > 0, top, StringTable.vbFormatedName + langcode, 0, 0, 0)
                    top += ClientStep
                Case vCardDAL.Types.AGENT

                    ' AGENT content is not edited inline; the link opens it in a separate view
                    ' through HandleLinkClicked.
                    AddLinkLabel(StringTable.vbAgent, top, vItem)
                    top += ClientStep


                Case vCardDAL.Types.LOGO, vCardDAL.Types.PHOTO

                    ' An external location is shown as editable text; otherwise the embedded bytes
                    ' are decoded as an image.
                    If vItem.valuelocation = vCardDAL.ValueLocations.URL Or
                    vItem.valuelocation = vCardDAL.ValueLocations.URI Then

                        AddLabel(vItem.displaylabel, top, grouplevel)
                        AddItemTextField(vItem, CStr(vItem.GetStringValue), vItem.encoding = vCardDAL.Encoding.QuotedPrintable, vCard.vCardError > 0, top, StringTable.vbLocation + langcode, 0, 0, 0)
                        top += ClientStep

                    Else
                        Dim data() As Byte
                        Try
                            ' If the bytes cannot be read, the message is shown and Continue For
                            ' skips the item entirely, so no label or box is placed for it.
                            data = vItem.GetByteValue()
                        Catch ex As Exception
                            mdlMain.MessageBox(StringTable.mgImageInvalid, StringTable.mgErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Continue For
                        End Try

                        Dim frmP As New PictureBoxPlus(vItem)

                        AddLabel(vItem.displaylabel, top, grouplevel)
                        frmP.Top = top
                        frmP.Left = ClientLeft

                        ' The stream is left open because Image.FromStream needs it for the
                        ' image's whole lifetime.
                        Dim mstr As New MemoryStream(data)
                        Try
                            ' A decode failure only shows a message; the picture box is still
                            ' added, and top still advances by its Height.
                            frmP.Image = Image.FromStream(mstr)
                        Catch ex As Exception
                            mdlMain.MessageBox(StringTable.mgImageInvalid, StringTable.mgErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try

                        top += frmP.Height

                        pnlClient.Controls.Add(frmP)

                        AddHandler frmP.ErasevItem, AddressOf OnEraseItem
                        AddHandler frmP.MoveItem, AddressOf OnMoveItem

                    End If
                ' Embedded sound is shown as a link that HandleLinkClicked plays through a
                ' temporary file.
                Case vCardDAL.Types.SOUND

                    If vItem.valuelocation = vCardDAL.ValueLocations.URL Or
                    vItem.valuelocation = vCardDAL.ValueLocations.URI Then
                        AddLabel(vItem.displaylabel, top, grouplevel)
                        AddItemTextField(vItem, CStr(vItem.GetStringValue), vItem.encoding = vCardDAL.Encoding.QuotedPrintable, vCard.vCardError > 0, top, StringTable.vbLocation + langcode, 0, 0, 0)
                        top += ClientStep
                    Else
                        AddLinkLabel(StringTable.vbSOUND, top, vItem)
                        top += ClientStep
                    End If

                ' All other types get one full-width box built inline with erase and move
                ' commands. No vItemValueIndex is set, so it keeps the box's default value.
                Case Else
                    AddLabel(vItem.displaylabel, top, grouplevel)

                    Dim frmC As New TextBoxPlusWithProps(vItem)

                    If vCard.vCardError > 0 Then
                        frmC.ReadOnly = True
                    End If

                    frmC.Top = top
                    frmC.Left = ClientLeft
                    frmC.Width = pnlClient.Width - ClientLeft - 100

                    ' Quoted-printable values, NOTE and LABEL get a taller scrolling box, and top
                    ' moves down by the extra ClientStep.
                    If vItem.encoding = vCardDAL.Encoding.QuotedPrintable Or
                        vItem.type = vCardDAL.Types.NOTE Or
                        vItem.type = vCardDAL.Types.LABEL Then
                        frmC.Multiline = True
                        frmC.Height += ClientStep
                        frmC.ScrollBars = ScrollBars.Both
                        top += ClientStep
                    End If

                    frmC.Text = CStr(vItem.GetStringValue)
                    ' Only BDAY, KIND, ANNIVERSARY, GENDER and TITLE set status-bar text; other
                    ' types leave it unset.
                    If vItem.type = vCardDAL.Types.BDAY Then frmC.TextOnStatusBar = StringTable.vbBirthday
                    If vItem.type = vCardDAL.Types.KIND Then frmC.TextOnStatusBar = StringTable.vbKind
                    If vItem.type = vCardDAL.Types.ANNIVERSARY Then frmC.TextOnStatusBar = StringTable.vbAnniversary
                    If vItem.type = vCardDAL.Types.GENDER Then frmC.TextOnStatusBar = StringTable.vbGender
                    If vItem.type = vCardDAL.Types.TITLE Then frmC.TextOnStatusBar = StringTable.vbTitle + langcode

                    frmC.StatusBar = Me.StatusBar
                    AddHandler frmC.ChangedByUser, AddressOf UpdateRevAndMarkDirty
                    AddHandler frmC.ErasevItem, AddressOf OnEraseItem
                    AddHandler frmC.MoveItem, AddressOf OnMoveItem
                    pnlClient.Controls.Add(frmC)

                    frmC.Tag = vItem

                    If _isInitialized Then
                        AddHandler frmC.KeyPress, AddressOf MoveFocusOnEnter
                        AddHandler frmC.KeyDown, AddressOf TrackShiftKey
                    End If


                    top += ClientStep

            End Select

        Next

        ' Saving is only ever disabled here for erroneous cards; it is never re-enabled in this
        ' method.
        If vCard.vCardError > 0 Then
            mnuSave.Enabled = False
            ToolStripButtonSave.Enabled = False
        End If

        ' Rebuilding clears _isDirty, so callers that change the item list must set it again after
        ' calling CreateFields.
        _isDirty = False
        pnlClient.Select()

        Return True

    End Function


    ''' <summary>
    ''' The clicked LinkLabel's Tag must hold a vItem. SOUND and AGENT are handled, and any other
    ''' type does nothing.
    ''' </summary>
    Private Sub HandleLinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)

        If TypeOf sender Is LinkLabel Then
            Dim vI As vCardDAL.vItem = CType(CType(sender, LinkLabel).Tag, vCardDAL.vItem)
            Dim b() As Byte

            Select Case vI.type
                Case vCardDAL.Types.SOUND
                    b = vI.GetByteValue()
                    ' GetTempFileName creates an empty file; the bytes are written only if
                    ' GetByteValue returned some.
                    Dim f As String = Path.GetTempFileName

                    If b IsNot Nothing Then File.WriteAllBytes(f, b)

                    ' The first SoundTypes property picks the extension, and the temp file is
                    ' copied under that name and opened with ProcessStart. If no property is a
                    ' SoundTypes, nothing is opened.
                    For Each vP In vI.props
                        If TypeOf vP Is vCardDAL.SoundTypes Then

                            Dim f2 As String
                            Select Case CType(vP, vCardDAL.SoundTypes)
                                Case vCardDAL.SoundTypes.AIFF
                                    f2 = Path.ChangeExtension(f, StringTable.etAIFF)
                                Case vCardDAL.SoundTypes.PCM
                                    f2 = Path.ChangeExtension(f, StringTable.etaud)
                                Case vCardDAL.SoundTypes.MP3
                                    f2 = Path.ChangeExtension(f, StringTable.etmp3)
                                Case Else
                                    f2 = Path.ChangeExtension(f, StringTable.etRAW)
                            End Select

                            File.Copy(f, f2)
                            ProcessStart(f2)
                            Return

                        End If

                    Next

                Case vCardDAL.Types.AGENT
                    ' The agent's embedded text is written out in vCardStream.Encoding and parsed
                    ' as a new stream, which is shown in its own view at card 0.
                    Dim s As String = CStr(vI.GetStringValue)
                    Dim t As String = Path.GetTempFileName
                    Dim st As New StreamWriter(t, False, vCardDAL.vCardStream.Encoding)
                    st.Write(s)
                    st.Close()

                    Dim tstream As New vCardDAL.vCardStream(t)

                    Dim frmTextV As frmDataView = CreatefrmCardView(tstream, 0)
                    If frmTextV IsNot Nothing Then
                        tstream.StreamError = 1 'Temporary cardstream
                        frmTextV.Show()
                    End If

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Records the Shift state on every KeyDown. KeyDown fires before KeyPress, so MoveFocusOnEnter
    ''' sees the state of the key being typed.
    ''' </summary>
    Private Sub TrackShiftKey(sender As Object, e As KeyEventArgs)
        If e.Shift Then
            _isModified = True
        Else
            _isModified = False
        End If
    End Sub

    Private Sub MoveFocusOnEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        ' StringTable.cbTAB without Shift is swallowed, and focus moves to the next tab-stop
        ' control in pnlClient, wrapping at the end.
        If e.KeyChar = StringTable.cbTAB And Not _isModified Then
            e.Handled = True
            pnlClient.SelectNextControl(CType(sender, Control), True, True, True, True)
        Else


            ' Any printable character typed after initialization disables Prev and Next.
            If Not Char.IsControl(e.KeyChar) AndAlso _isInitialized Then
                SetNavigationEnabled(True)
            End If

        End If
    End Sub

    Private Sub OnMoveItem(ByVal item As vCardDAL.vItem, ByVal direction As vCardDAL.MoveDirection)
        ' Moves the item within the current card's list and rebuilds the panel. _isDirty is set
        ' after CreateFields because the rebuild clears it.
        vCardStream.vCardCollection.Item(vCardIndex).vitems.Move(item, direction)

        CreateFields()
        UpdateREV()
        _isDirty = True

    End Sub

    Private Sub OnEraseItem(ByVal sender As Object, ByVal item As vCardDAL.vItem)

        ' Removes the item from the current card and rebuilds the panel, setting _isDirty after
        ' CreateFields clears it.
        vCardStream.vCardCollection.Item(vCardIndex).vitems.Remove(item)

        CreateFields()
        UpdateREV()
        _isDirty = True

    End Sub

    ''' <summary>
    ''' Passing True disables Prev and Next; First, Last and the menu entries are not changed.
    ''' </summary>
    Private Sub SetNavigationEnabled(ByVal edit As Boolean)

        ToolStripButtonPrev.Enabled = Not edit
        ToolStripButtonNext.Enabled = Not edit

    End Sub

    Private Sub ToolStripButtonSave_Click(sender As Object, e As EventArgs) Handles ToolStripButtonSave.Click

        Save()

    End Sub

    Private Sub OnRefreshRequested(sender As Object, e As EventArgs) Handles ToolStripButtonRefresh.Click

        ' Refresh reloads the stream, passing True for both of ReloadStream's flags.
        ReloadStream(True, True)

    End Sub

    Private Sub FirstMenuClick(sender As Object, e As EventArgs) Handles mnuGoToFirst.Click

        ' The menu entry and the toolbar button both go through GoToFirst, so they behave the
        ' same.
        GoToFirst()
    End Sub

    Private Sub FirstButtonClick(sender As Object, e As EventArgs) Handles ToolStripButtonFirst.Click
        GoToFirst()
    End Sub

End Class
