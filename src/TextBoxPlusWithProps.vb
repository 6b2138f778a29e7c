' Extends an editing box tied to one vCard entry (the vItem kept in Tag) with a context menu and a
' row of side controls placed to its right. The constructor builds the menu from the entry's type
' and vCard version: clear, erase and move commands, check and radio items generated from flag
' enums, and labels for unrecognised parameters. Each flag toggle goes through mnuSubType_Click,
' which edits the entry's props list and calls Setprop to sync the item's check mark and the
' matching side icon. Side controls live in the MyGotoIco slots, and every add or remove calls
' OnParentChanged to lay them out again.
Imports vCardOrganizer.vCardDAL
Imports vCardOrganizer.vCardDAL.vItem
Public Class TextBoxPlusWithProps

#Region "Context Menu"
    ''' <summary>
    ''' The menu and its fixed items are created in the constructor, so these fields are Nothing
    ''' until it has run.
    ''' </summary>
    Friend WithEvents cntMenu As ContextMenuStrip
    Friend WithEvents mnuClear As ToolStripMenuItem
    Friend WithEvents mnuEraseSpc As ToolStripMenuItem
    Friend WithEvents mnuErase As ToolStripMenuItem
    Friend WithEvents mnuSpacer As ToolStripSeparator
    Friend WithEvents mnuSpacer2 As ToolStripSeparator
    Friend WithEvents mnuSpacer3 As ToolStripSeparator
    Friend WithEvents mnuSpacer4 As ToolStripSeparator
    Friend WithEvents mnuMoveUp As ToolStripMenuItem
    Friend WithEvents mnuMoveDown As ToolStripMenuItem
    ''' <summary>
    ''' Created only for TEL and EMAIL entries below vCard 4 when unknown parameters are shown;
    ''' otherwise it stays Nothing.
    ''' </summary>
    Friend WithEvents mnuCUSTOM As ToolStripMenuItem

    ''' <summary>
    ''' Lets the owner reach the erase item, for example to change its state, without exposing the
    ''' whole menu.
    ''' </summary>
    Friend Function GetEraseItem() As ToolStripMenuItem
        Return mnuErase
    End Function

    Friend Function GetMoveDownItem() As ToolStripMenuItem
        Return mnuMoveDown
    End Function

    Friend Function GetMoveUpItem() As ToolStripMenuItem
        Return mnuMoveUp
    End Function
#End Region

#Region "Variables"
    ''' <summary>
    ''' Thirteen slots (0 to 12) for the go-to buttons, flag icons and parameter labels that
    ''' OnParentChanged places after the box; Nothing marks a free slot.
    ''' </summary>
    Private MyGotoIco(12) As Control
#End Region

#Region "Events"
    ''' <summary>
    ''' Raised with this control and its entry; removing the entry is left to whoever handles the
    ''' event.
    ''' </summary>
    Public Event ErasevItem(sender As Object, ItemToErase As vItem)
    ''' <summary>
    ''' Raised by the move-up and move-down items; the reordering itself is done by the handler.
    ''' </summary>
    Public Event MoveItem(ItemToMove As vItem, Direction As MoveDirection)
#End Region

#Region "Properties"
    ''' <summary>
    ''' Enum type of the last group added with radio set to False; mnuSubType_Click uses it to match
    ''' check items back to enum values.
    ''' </summary>
    Private CheckEnumType As Type = Nothing
    ''' <summary>
    ''' Enum type of the last radio group added; only one radio group fits, because a second call
    ''' would overwrite it.
    ''' </summary>
    Private RadioEnumType As Type = Nothing
#End Region

    Public Sub New(vItem As vItem)
        MyBase.New()
        ' The entry is stored before anything else because every handler reads it back from Tag.
        MyBase.Tag = vItem
        InitializeComponent()
        cntMenu = New ContextMenuStrip
        mnuClear = New ToolStripMenuItem
        mnuEraseSpc = New ToolStripMenuItem
        mnuErase = New ToolStripMenuItem
        mnuSpacer = New ToolStripSeparator
        mnuSpacer2 = New ToolStripSeparator
        mnuSpacer3 = New ToolStripSeparator
        mnuSpacer4 = New ToolStripSeparator
        mnuMoveUp = New ToolStripMenuItem
        mnuMoveDown = New ToolStripMenuItem
        ' mnuSpacer2 to mnuSpacer4 and mnuCUSTOM are not added here; the branches below append
        ' them only when a flag group or the custom item follows.
        cntMenu.Items.AddRange({mnuClear, mnuEraseSpc, mnuErase, mnuSpacer, mnuMoveUp, mnuMoveDown})
        mnuClear.Text = "Svuota"
        AddHandler mnuClear.Click, AddressOf mnuClear_Click
        mnuEraseSpc.Text = "Cancella Spazi"
        AddHandler mnuEraseSpc.Click, AddressOf mnuEraseSpc_Click
        mnuErase.Text = "Cancella voce"
        AddHandler mnuErase.Click, AddressOf mnuErase_Click
        mnuMoveUp.Text = "Sposta in alto"
        mnuMoveDown.Text = "Sposta in basso"
        ' Assigning the strip replaces any menu the base control would show on right-click.
        ContextMenuStrip = cntMenu

        ' vCard 4 entries get flag items only when their type accepts a TYPE parameter, and never
        ' a radio group. Older versions pick a type-specific enum, with single-choice groups for
        ' email subtypes, key, sound and photo.
        If vItem.vCardVersion = 4 Then
            Select Case vItem.type
                Case vCardOrganizer.vCardDAL.Types.TEL
                    ' Image 10 is the Skype call button; it appears only when a Skype path is set
                    ' and calling is enabled.
                    If mdlMain.SkypePath <> "" AndAlso mdlMain.SkypeEnable Then AddGoTo(10)
                Case vCardOrganizer.vCardDAL.Types.URL
                    AddGoTo(5)
                Case vCardOrganizer.vCardDAL.Types.SOUND
                    AddGoTo(5)
                Case vCardOrganizer.vCardDAL.Types.PHOTO
                    AddGoTo(5)
                Case vCardOrganizer.vCardDAL.Types.ADR
                    ' Image 11 is the directions button; GoTo_Click sends ADR entries to a maps
                    ' search.
                    If mdlMain.GetDirectionsEnable Then AddGoTo(11)
            End Select
            If vCardOrganizer.vCardDAL.vItem.ValidV4TypesForTypeProperty.Contains(vItem.type) Then
                cntMenu.Items.Add(mnuSpacer2)
                If vItem.type = vCardOrganizer.vCardDAL.Types.TEL Then
                    ' TEL uses its own vCard 4 enum, which adds CELL and FAX to the shared HOME
                    ' and WORK flags.
                    AddSubTypeItems(GetType(TelTypesVCard4), vItem.props, vItem.propsReadOnly, False)
                Else
                    AddSubTypeItems(GetType(TypesVCard4), vItem.props, vItem.propsReadOnly, False)
                End If
            End If
        Else
            Select Case vItem.type
                Case vCardOrganizer.vCardDAL.Types.ADR
                    If mdlMain.GetDirectionsEnable Then AddGoTo(11)
                    cntMenu.Items.Add(mnuSpacer2)
                    AddSubTypeItems(GetType(vCardOrganizer.vCardDAL.AdrTypes), vItem.props, vItem.propsReadOnly, False)
                Case vCardOrganizer.vCardDAL.Types.TEL
                    If mdlMain.SkypePath <> "" AndAlso mdlMain.SkypeEnable Then AddGoTo(10)
                    cntMenu.Items.Add(mnuSpacer2)
                    AddSubTypeItems(GetType(vCardOrganizer.vCardDAL.TelTypes), vItem.props, vItem.propsReadOnly, False)
                Case vCardOrganizer.vCardDAL.Types.EMAIL
                    cntMenu.Items.Add(mnuSpacer2)
                    AddSubTypeItems(GetType(vCardOrganizer.vCardDAL.EmailTypes), vItem.props, vItem.propsReadOnly, False)
                    cntMenu.Items.Add(mnuSpacer3)
                    ' Email gets two groups: free check items for EmailTypes and a single-choice
                    ' group for EmailSubTypes, each after its own separator.
                    AddSubTypeItems(GetType(vCardOrganizer.vCardDAL.EmailSubTypes), vItem.props, vItem.propsReadOnly, True)
                Case vCardOrganizer.vCardDAL.Types.KEY
                    cntMenu.Items.Add(mnuSpacer2)
                    AddSubTypeItems(GetType(vCardOrganizer.vCardDAL.KeyTypes), vItem.props, vItem.propsReadOnly, True)
                Case vCardOrganizer.vCardDAL.Types.URL
                    AddGoTo(5)
                Case vCardOrganizer.vCardDAL.Types.SOUND
                    AddGoTo(5)
                    cntMenu.Items.Add(mnuSpacer2)
                    AddSubTypeItems(GetType(vCardOrganizer.vCardDAL.SoundTypes), vItem.props, vItem.propsReadOnly, True)
                Case vCardOrganizer.vCardDAL.Types.PHOTO
                    AddGoTo(5)
                    cntMenu.Items.Add(mnuSpacer2)
                    AddSubTypeItems(GetType(vCardOrganizer.vCardDAL.PhotoTypes), vItem.props, vItem.propsReadOnly, True)
            End Select
        End If


        'Aggiungo parametri non riconosciuti
        If Options.ShowUnknownParameters Then
            ' props mixes enum flag values with raw strings; only the strings are parameters the
            ' enums did not cover, and each becomes a side label.
            For Each Str As Object In vItem.props
                If TypeOf Str Is String Then AddString(CType(Str, String))
            Next

            ' The custom-type item is offered only for TEL and EMAIL entries older than vCard 4.
            If (vItem.type = vCardOrganizer.vCardDAL.Types.TEL Or vItem.type = vCardOrganizer.vCardDAL.Types.EMAIL) AndAlso vItem.vCardVersion < 4 Then
                cntMenu.Items.Add(mnuSpacer4)
                mnuCUSTOM = New ToolStripMenuItem
                mnuCUSTOM.Text = "Aggiungi Tipo Personalizzato..."
                AddHandler mnuCUSTOM.Click, AddressOf mnuCUSTOM_Click
                cntMenu.Items.Add(mnuCUSTOM)
            End If

        End If


    End Sub
#Region "Erase and Move Item"
    Private Sub mnuClear_Click(sender As Object, e As EventArgs)
        ' Modified is set by hand because the text changes in code, not by typing, and Focus
        ' returns the caret to the box.
        ResetText()
        Modified = True
        Focus()
    End Sub
    Private Sub mnuEraseSpc_Click(sender As Object, e As EventArgs)
        ' Removes every occurrence of that exact run of six semicolons separated by spaces;
        ' shorter or unspaced runs are left as they are.
        Text = Text.Replace("; ; ; ; ; ;", "")
        Modified = True
        Focus()
    End Sub
    Private Sub mnuErase_Click(sender As Object, e As EventArgs)
        ' The entry is only reported; the owner decides how to remove it and this control.
        If Not Tag Is Nothing Then RaiseEvent ErasevItem(Me, DirectCast(Tag, vCardOrganizer.vCardDAL.vItem))
    End Sub
    ''' <summary>
    ''' Wired through the Handles clause of the WithEvents field, while the other menu items are
    ''' hooked with AddHandler.
    ''' </summary>
    Private Sub mnuMoveUp_Click(sender As Object, e As EventArgs) Handles mnuMoveUp.Click
        If Not Tag Is Nothing Then RaiseEvent MoveItem(DirectCast(Tag, vCardOrganizer.vCardDAL.vItem), vCardOrganizer.vCardDAL.MoveDirection.up)
    End Sub
    Private Sub mnuMoveDown_Click(sender As Object, e As EventArgs) Handles mnuMoveDown.Click
        If Not Tag Is Nothing Then RaiseEvent MoveItem(DirectCast(Tag, vCardOrganizer.vCardDAL.vItem), vCardOrganizer.vCardDAL.MoveDirection.down)
    End Sub
#End Region
#Region "SubTypes"

    ''' <summary>
    ''' Toggles one flag item. Check items flip on each click. A radio item first clears the checked
    ''' item in its group, then sets itself, and clicking an already checked radio item does
    ''' nothing.
    ''' </summary>
    Private Sub mnuSubType_Click(sender As Object, e As EventArgs)
        If TypeOf sender Is MenuItemPlus Then
            Dim mnuI As MenuItemPlus = DirectCast(sender, MenuItemPlus)
            ' Check items use CheckEnumType; the type switches to RadioEnumType below only for
            ' radio items.
            Dim EnumT As Type = CheckEnumType
            If mnuI.RadioCheck AndAlso mnuI.Checked Then Return
            Dim MyvItem As vItem = DirectCast(Tag, vItem)
            If mnuI.RadioCheck Then
                EnumT = RadioEnumType
                ' Only the first checked radio item found is cleared, because the loop exits at
                ' the first match.
                For Each mnuI2 As Object In ContextMenuStrip.Items
                    If TypeOf mnuI2 Is MenuItemPlus Then
                        Dim mnuIP As MenuItemPlus = DirectCast(mnuI2, MenuItemPlus)
                        If mnuIP.Checked AndAlso mnuIP.RadioCheck Then
                            ' Setprop must run before the Remove, since it finds the value by
                            ' scanning props; once removed it could not clear the icon.
                            Call Setprop(mnuIP, Not mnuIP.Checked, EnumT, MyvItem.props, mnuIP.Text)
                            MyvItem.props.Remove(mnuIP.Tag)
                            Exit For
                        End If
                    End If
                Next
            End If
            ' The enum value is recovered by matching the menu text to an enum name, so item text
            ' must stay equal to the name.
            For Each Str As String In [Enum].GetNames(EnumT)
                If mnuI.Text = Str Then
                    If mnuI.Checked Then
                        ' Unchecking: Setprop clears the mark and icon while the value is still in
                        ' props, then the value stored in Tag is removed.
                        Call Setprop(mnuI, Not mnuI.Checked, EnumT, MyvItem.props, Str)
                        MyvItem.props.Remove(mnuI.Tag)
                    Else
                        ' Checking: the value is added first because Setprop only acts on values
                        ' already in props.
                        MyvItem.props.Add([Enum].Parse(EnumT, Str))
                        Call Setprop(mnuI, Not mnuI.Checked, EnumT, MyvItem.props, Str)
                    End If
                    ' Writes the current text back into the entry at vItemValueIndex, so it is
                    ' saved with the changed flags.
                    If Tag IsNot Nothing Then MyvItem.setvalue(Text, vItemValueIndex)
                    ' Clears the stale enum value so a later removal cannot remove a value that is
                    ' no longer set.
                    If Not mnuI.Checked Then mnuI.Tag = Nothing
                    RaiseChangedByUserEvent()
                    Exit Sub
                End If
            Next
        End If
    End Sub

#End Region
#Region "GoTo"
    ''' <summary>
    ''' Like AddGoTo but puts the button in slot 0 so it is laid out first. Everything shifts one
    ''' slot right, and whatever was in slot 12 is dropped from the array.
    ''' </summary>
    Public Sub InsertGoTo(Optional ImageIndex As Integer = 5)
        Dim MyvCtrl As New Button
        MyvCtrl.ImageList = ImgList
        MyvCtrl.ImageIndex = ImageIndex
        MyvCtrl.Width = 21
        MyvCtrl.Height = 21
        ' The image index stored in Tag is the key RemoveGoTo searches for.
        MyvCtrl.Tag = ImageIndex
        MyvCtrl.FlatStyle = FlatStyle.Flat
        ' Parenting it to the box's parent puts the button on the same surface; OnParentChanged
        ' fixes its position.
        MyvCtrl.Parent = Parent
        AddHandler MyvCtrl.Click, AddressOf GoTo_Click
        ' Shifts from the top index down so each slot is copied before it is overwritten.
        Dim imax As Integer = UBound(MyGotoIco, 1)
        For i As Integer = imax To 1 Step -1
            MyGotoIco(i) = MyGotoIco(i - 1)
        Next
        MyGotoIco(0) = MyvCtrl
        OnParentChanged(New EventArgs)
    End Sub
    ''' <summary>
    ''' Puts a clickable button in the first free slot. If all 13 slots are used, the button is not
    ''' stored and never shown.
    ''' </summary>
    Public Sub AddGoTo(Optional ImageIndex As Integer = 5)
        Dim MyvCtrl As New Button
        MyvCtrl.ImageList = ImgList
        MyvCtrl.ImageIndex = ImageIndex
        MyvCtrl.Width = 21
        MyvCtrl.Height = 21
        MyvCtrl.Tag = ImageIndex
        MyvCtrl.FlatStyle = FlatStyle.Flat
        MyvCtrl.Parent = Parent
        ' The accessible name follows the image index: 10 is a Skype call, 11 is directions, and
        ' anything else is a plain go-to.
        Select Case ImageIndex
            Case 10
                MyvCtrl.AccessibleName = "Chiama con Skype"
            Case 11
                MyvCtrl.AccessibleName = "Ottieni direzioni"
            Case Else
                MyvCtrl.AccessibleName = "Vai a"
        End Select
        AddHandler MyvCtrl.Click, AddressOf GoTo_Click
        For i As Integer = 0 To UBound(MyGotoIco, 1)
            If MyGotoIco(i) Is Nothing Then
                MyGotoIco(i) = MyvCtrl
                Exit For
            End If
        Next
        OnParentChanged(New EventArgs)
    End Sub
    Public Sub RemoveGoTo(Optional ImageIndex As Integer = 5)
        For i As Integer = 0 To UBound(MyGotoIco, 1)
            ' Tag holds a boxed Integer, so the comparison is late-bound; only the first button
            ' with that index is removed.
            If Not MyGotoIco(i) Is Nothing AndAlso TypeOf MyGotoIco(i) Is Button AndAlso DirectCast(MyGotoIco(i), Button).Tag = ImageIndex Then
                ' Detaching before Dispose takes the button off the parent's surface, and clearing
                ' the slot lets later adds reuse it.
                MyGotoIco(i).Parent = Nothing
                MyGotoIco(i).Dispose()
                MyGotoIco(i) = Nothing
                OnParentChanged(New EventArgs)
                Exit For
            End If
        Next
    End Sub
#End Region
#Region "ShowIco"
    ''' <summary>
    ''' Adds a non-clickable picture for a set flag; Setprop pairs each AddIco with RemoveIco using
    ''' the same index.
    ''' </summary>
    Public Sub AddIco(Optional ImageIndex As Integer = 0)
        Dim MyvCtrl As New PictureBox
        MyvCtrl.Image = ImgList.Images(ImageIndex)
        MyvCtrl.Width = 21
        MyvCtrl.Height = 21
        MyvCtrl.Tag = ImageIndex
        For i As Integer = 0 To UBound(MyGotoIco, 1)
            If MyGotoIco(i) Is Nothing Then
                MyGotoIco(i) = MyvCtrl
                Exit For
            End If
        Next
        OnParentChanged(New EventArgs)
    End Sub
    ''' <summary>
    ''' Looks only at PictureBox slots, so a go-to button with the same index is not touched.
    ''' </summary>
    Public Sub RemoveIco(Optional ImageIndex As Integer = 5)
        For i As Integer = 0 To UBound(MyGotoIco, 1)
            If Not MyGotoIco(i) Is Nothing AndAlso TypeOf MyGotoIco(i) Is PictureBox AndAlso DirectCast(MyGotoIco(i), PictureBox).Tag = ImageIndex Then
                MyGotoIco(i).Parent = Nothing
                MyGotoIco(i).Dispose()
                MyGotoIco(i) = Nothing
                OnParentChanged(New EventArgs)
                Exit For
            End If
        Next
    End Sub
#End Region
#Region "Other"
    ''' <summary>
    ''' Shows an unrecognised parameter as a label with its own erase menu. The label shows the text
    ''' without a leading ITEM1. or ITEM2. prefix, while both Tags keep the full string so the exact
    ''' props entry can be removed. Example: "ITEM1.X-FOO" shows as "X-FOO".
    ''' </summary>
    Public Sub AddString(s As String)
        Dim lbl As New Label
        Dim OrigS As String = s
        lbl.Tag = OrigS
        ' StartsWith here is case-sensitive, so a lowercase prefix stays in the label text.
        If s.StartsWith("ITEM1.") Then s = s.Substring("ITEM1.".Length) 'Tolgo ITEM1
        If s.StartsWith("ITEM2.") Then s = s.Substring("ITEM2.".Length) 'Tolgo ITEM2
        lbl.Text = s
        lbl.AutoSize = True
        Dim cnt As New ContextMenuStrip
        Dim cntErase As New ToolStripMenuItem
        cntErase.Text = "Cancella voce"
        cntErase.Tag = OrigS
        AddHandler cntErase.Click, AddressOf mnuEraseString_Click
        cnt.Items.AddRange({cntErase})
        lbl.ContextMenuStrip = cnt
        For i As Integer = 0 To UBound(MyGotoIco, 1)
            If MyGotoIco(i) Is Nothing Then
                MyGotoIco(i) = lbl
                Exit For
            End If
        Next
        OnParentChanged(New EventArgs)
    End Sub
    ''' <summary>
    ''' Removes the first label whose stored string equals the menu item's Tag, disposes it with its
    ''' menu, removes that string from props and saves the text back into the entry.
    ''' </summary>
    Private Sub mnuEraseString_Click(sender As Object, e As EventArgs)
        If Not Tag Is Nothing AndAlso TypeOf Tag Is vItem Then
            If TypeOf sender Is ToolStripMenuItem AndAlso Not DirectCast(sender, ToolStripMenuItem).Tag Is Nothing Then
                Dim DelString As String = DirectCast(DirectCast(sender, ToolStripMenuItem).Tag, String)
                Dim MyvItem As vItem = DirectCast(Tag, vItem)
                For i As Integer = 0 To UBound(MyGotoIco, 1)
                    If Not MyGotoIco(i) Is Nothing AndAlso TypeOf MyGotoIco(i) Is Label AndAlso DirectCast(MyGotoIco(i), Label).Tag = DelString Then
                        MyGotoIco(i).Parent = Nothing
                        DirectCast(MyGotoIco(i), Label).ContextMenuStrip.Dispose()
                        DirectCast(MyGotoIco(i), Label).Dispose()
                        MyGotoIco(i) = Nothing
                        OnParentChanged(New EventArgs)
                        ' ArrayList.Remove drops only the first equal string, so a repeated
                        ' parameter needs one erase per copy.
                        MyvItem.props.Remove(DelString)
                        If Tag IsNot Nothing Then MyvItem.setvalue(Text, vItemValueIndex)
                        RaiseChangedByUserEvent()
                        Exit Sub
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub mnuCUSTOM_Click(sender As Object, e As EventArgs)
        ' The prompt comes from string resource 42 and the box's current text is the dialog title;
        ' Cancel returns "", which is ignored.
        Dim str As String = InputBox(GetStrValue(42), Text, "", -1, -1)
        If str <> "" Then
            ' ToUpper runs first, so ITEM1., ITEM2. and X- are removed in any letter case, wherever
            ' they occur. Example: "Pager" and "x-pager" are both stored as "X-PAGER".
            str = str.ToUpper().Replace("ITEM1.", String.Empty).Replace("ITEM2.", String.Empty).Replace("X-", String.Empty)
            ' Checked again because removing the prefixes can leave nothing, for example when the
            ' input was just "x-".
            If str <> "" Then
                Dim MyvItem As vItem = DirectCast(Tag, vItem)
                ' The X- prefix is added back exactly once after all copies were stripped, so
                ' "x-x-pager" becomes "X-PAGER".
                Dim mystr As String = "X-" & str
                MyvItem.props.Add(mystr)
                AddString(mystr)
                ' Unlike the flag handler, this does not check Tag first, so it relies on the
                ' constructor having stored an entry.
                MyvItem.setvalue(Text, vItemValueIndex)
                RaiseChangedByUserEvent()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Handles every side button. ADR entries build a maps search from the address boxes that
    ''' follow in the panel's tab order. TEL entries start Skype. Other entries open the text as a
    ''' web address. Any exception is shown in a message box.
    ''' </summary>
    Private Sub GoTo_Click(sender As Object, e As EventArgs)
        Try
            If Not Tag Is Nothing AndAlso TypeOf Tag Is vItem AndAlso CType(Tag, vItem).type = Types.ADR Then
                'Gestione Adr

                Dim myvItem As vItem = DirectCast(Tag, vItem)
                ' The address parts are read from sibling controls, so this assumes the box sits
                ' directly in a Panel.
                Dim MyPanel As Panel = DirectCast(Parent, Panel)
                Dim c As Control = DirectCast(sender, Control)
                ' Starting from the clicked button, moves forward in tab order to the first
                ' TextBox; that box and the next five controls give Adr1 to Adr6.
                Do While Not TypeOf c Is TextBox Or c Is Nothing
                    c = MyPanel.GetNextControl(c, True)
                Loop
                Dim Adr1 As String = c.Text
                c = MyPanel.GetNextControl(c, True)

                Dim Adr2 As String = c.Text
                c = MyPanel.GetNextControl(c, True)

                Dim Adr3 As String = c.Text
                c = MyPanel.GetNextControl(c, True)

                Dim Adr4 As String = c.Text
                c = MyPanel.GetNextControl(c, True)

                Dim Adr5 As String = c.Text
                c = MyPanel.GetNextControl(c, True)

                Dim Adr6 As String = c.Text

                ' Adr2, like the others, is URL-encoded. Adr3 and Adr4 are joined with commas, Adr5
                ' follows with "+" (or ",+" after Adr4), and Adr6 follows with "+". Example: Adr2
                ' "Via Roma 1", Adr3 "Milano", Adr4 "", Adr5 "20100", Adr6 "Italia" give
                ' "Via+Roma+1,Milano+20100+Italia".
                Dim MyStr As String = System.Web.HttpUtility.UrlEncode(Adr2)

                If Adr3 <> "" Then MyStr &= IIf(MyStr = "", "", ",") & System.Web.HttpUtility.UrlEncode(Adr3)
                If Adr4 <> "" Then MyStr &= IIf(MyStr = "", "", ",") & System.Web.HttpUtility.UrlEncode(Adr4)

                ' Adr5 is added with "," before "+" only when Adr4 was present; otherwise it
                ' follows with "+" alone.
                If Adr4 = "" And Adr5 <> "" Then MyStr &= "+" & System.Web.HttpUtility.UrlEncode(Adr5)
                If Adr4 <> "" And Adr5 <> "" Then MyStr &= ",+" & System.Web.HttpUtility.UrlEncode(Adr5)

                If Adr6 <> "" Then MyStr &= "+" & System.Web.HttpUtility.UrlEncode(Adr6)
                ' saddr is left empty so the maps search has only a destination.
                If MyStr <> "" Then ProcessStart("http://maps.google.com/maps?saddr=&daddr=" & MyStr)
            Else
                If Not Text = "" Then
                    Dim MyUrl As String = ""
                    If Text.IndexOf("://") = -1 Then MyUrl = "http://"
                    If Not Tag Is Nothing AndAlso TypeOf Tag Is vItem Then
                        Dim vItem As vItem = DirectCast(Tag, vItem)
                        If vItem.type = Types.URL Then
                            ' For URL entries the prefix depends only on the text starting with
                            ' HTTP in any case, which overrides the "://" check above.
                            If Not Text.ToUpper().StartsWith("HTTP") Then MyUrl = "http://"
                        ElseIf vItem.type = Types.TEL Then
                            ' TEL entries only open Skype when the text starts with callto:skype
                            ' in any case; other numbers do nothing.
                            If Not Text.ToUpper().StartsWith("CALLTO:SKYPE") Then Exit Sub
                            ' The argument is the uppercased text with the CALLTO:SKYPE, SKYPE:
                            ' and CALLTO markers removed, after /c:.
                            System.Diagnostics.Process.Start(mdlMain.SkypePath, "/c:" & Text.ToUpper.Replace("CALLTO:SKYPE", "").Replace("SKYPE:", "").Replace("CALLTO", ""))
                            Exit Sub
                        End If
                    End If
                    Dim target As String = MyUrl & Text
                    If Not IsWebAddress(target) Then
                        target = "http://" & Text
                        If Not IsWebAddress(target) Then Exit Sub
                    End If
                    ProcessStart(target)
                End If
            End If
        Catch ex As Exception
            mdlMain.MessageBox(ex.Message, GetStrValue(41), MessageBoxButtons.OK, MessageBoxIcon.None)
        End Try
    End Sub
    ''' <summary>
    ''' True only for an absolute URI whose scheme is http or https, so mailto, file or relative
    ''' strings are rejected.
    ''' </summary>
    Private Shared Function IsWebAddress(value As String) As Boolean
        Dim u As Uri = Nothing
        If Not Uri.TryCreate(value, UriKind.Absolute, u) Then Return False
        Return u.Scheme = Uri.UriSchemeHttp OrElse u.Scheme = Uri.UriSchemeHttps
    End Function
    ''' <summary>
    ''' Adds one menu item per enum name, checked for the values already in props. The enum type is
    ''' recorded for mnuSubType_Click. It always returns True.
    ''' </summary>
    Private Function AddSubTypeItems(enumType As Type, props As ArrayList, isReadOnly As Boolean, Optional radio As Boolean = False) As Boolean
        If radio Then
            RadioEnumType = enumType
        Else
            CheckEnumType = enumType
        End If
        For Each f As String In [Enum].GetNames(enumType)
            Dim mnuI As New MenuItemPlus
            mnuI.Text = f
            ' True means every value found in props is shown checked and has its side icon added
            ' at once.
            Call Setprop(mnuI, True, enumType, props, f)
            If radio Then mnuI.RadioCheck = True
            ' Menu images use the same image list indices that Setprop uses for the matching side
            ' icons.
            Select Case f
                Case "PREF" : mnuI.Image = ImgList.Images(1)
                Case "HOME" : mnuI.Image = ImgList.Images(4)
                Case "CELL" : mnuI.Image = ImgList.Images(6)
                Case "FAX" : mnuI.Image = ImgList.Images(7)
                Case "WORK" : mnuI.Image = ImgList.Images(8)
                Case "INTERNET" : mnuI.Image = ImgList.Images(3)
            End Select
            AddHandler mnuI.Click, AddressOf mnuSubType_Click
            cntMenu.Items.Add(mnuI)
        Next
        Return True
    End Function
    ''' <summary>
    ''' Finds each props entry of exactly enumType equal to the named value. It sets the item's
    ''' check mark, stores that value in Tag, and adds or removes the matching side icon. Example: a
    ''' TelTypes.CELL value with isChecked True checks the item and adds icon 6, while False removes
    ''' it. Nothing happens if the value is not in props.
    ''' </summary>
    Private Sub Setprop(ByRef menuItem As MenuItemPlus, isChecked As Boolean, enumType As Type, props As ArrayList, name As String)
        For idx As Integer = 0 To props.Count - 1
            ' Comparing exact runtime types keeps equal numbers from different enums, such as
            ' TelTypes.HOME and EmailTypes.HOME, from matching each other.
            If props(idx).GetType Is enumType Then
                If [Enum].Parse(enumType, name) = props(idx) Then
                    menuItem.Checked = isChecked
                    menuItem.Tag = CType(props(idx), Object)
                    If TypeOf props(idx) Is EmailSubTypes Then
                        If props(idx) = EmailSubTypes.INTERNET Then
                            ' INTERNET gets a clickable go-to button put first in the row, not a
                            ' plain icon.
                            If isChecked Then InsertGoTo(3) Else RemoveGoTo(3)
                        End If
                    End If
                    If TypeOf props(idx) Is EmailTypes Then
                        If props(idx) = EmailTypes.PREF Then
                            If isChecked Then AddIco(1) Else RemoveIco(1)
                        End If
                        If props(idx) = EmailTypes.HOME Then
                            If isChecked Then AddIco(4) Else RemoveIco(4)
                        End If
                        If props(idx) = EmailTypes.WORK Then
                            If isChecked Then AddIco(8) Else RemoveIco(8)
                        End If
                    End If
                    If TypeOf props(idx) Is TelTypes Then
                        If props(idx) = TelTypes.PREF Then
                            If isChecked Then AddIco(1) Else RemoveIco(1)
                        End If
                        If props(idx) = TelTypes.HOME Then
                            If isChecked Then AddIco(4) Else RemoveIco(4)
                        End If
                        If props(idx) = TelTypes.CELL Then
                            If isChecked Then AddIco(6) Else RemoveIco(6)
                        End If
                        If props(idx) = TelTypes.FAX Then
                            If isChecked Then AddIco(7) Else RemoveIco(7)
                        End If
                        If props(idx) = TelTypes.WORK Then
                            If isChecked Then AddIco(8) Else RemoveIco(8)
                        End If
                    End If
                    If TypeOf props(idx) Is AdrTypes Then
                        If props(idx) = AdrTypes.PREF Then
                            If isChecked Then AddIco(1) Else RemoveIco(1)
                        End If
                        If props(idx) = AdrTypes.HOME Then
                            If isChecked Then AddIco(4) Else RemoveIco(4)
                        End If
                        If props(idx) = AdrTypes.WORK Then
                            If isChecked Then AddIco(8) Else RemoveIco(8)
                        End If
                        If props(idx) = AdrTypes.POSTAL Then
                            ' POSTAL shares image 3 with the email INTERNET button.
                            If isChecked Then AddIco(3) Else RemoveIco(3)
                        End If
                    End If
                    If TypeOf props(idx) Is TypesVCard4 Then
                        If props(idx) = TypesVCard4.HOME Then
                            If isChecked Then AddIco(4) Else RemoveIco(4)
                        End If
                        If props(idx) = TypesVCard4.WORK Then
                            If isChecked Then AddIco(8) Else RemoveIco(8)
                        End If
                    End If
                    If TypeOf props(idx) Is TelTypesVCard4 Then
                        If props(idx) = TelTypesVCard4.HOME Then
                            If isChecked Then AddIco(4) Else RemoveIco(4)
                        End If
                        If props(idx) = TelTypesVCard4.WORK Then
                            If isChecked Then AddIco(8) Else RemoveIco(8)
                        End If
                        If props(idx) = TelTypesVCard4.CELL Then
                            If isChecked Then AddIco(6) Else RemoveIco(6)
                        End If
                        If props(idx) = TelTypesVCard4.FAX Then
                            If isChecked Then AddIco(7) Else RemoveIco(7)
                        End If
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Runs on real parent changes and every time a side control is added or removed. It gives each
    ''' stored control the box's parent and lines them up to the right. Example: Left 100 and Width
    ''' 200 put a first 21-pixel button at x 300 and the next control at 321.
    ''' </summary>
    Protected Overrides Sub OnParentChanged(e As EventArgs)
        MyBase.OnParentChanged(e)
        Dim l As Integer = Left + Width
        'Adding new controls
        For Each c In MyGotoIco
            ' Empty slots and invisible controls take no space, so removing one closes the gap.
            If Not c Is Nothing AndAlso c.Visible Then
                'we add every control to parent
                c.Parent = Parent

                'and sets its new positions
                c.Left = l
                If TypeOf c Is Label Then
                    ' Labels are moved 3 pixels down so their text lines up with the box's text,
                    ' while buttons and icons align with its top.
                    c.Top = Top + 3
                Else
                    c.Top = Top
                End If
                l += c.Width
            End If
        Next
    End Sub

#End Region
End Class
