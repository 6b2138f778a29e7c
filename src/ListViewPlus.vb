''' <summary>
''' Shows one row per vCard file: the row text is the file name without extension, seven sub-items
''' hold the name, phones and e-mail of the file's single card, and the Tag keeps the vCardStream
''' the row was built from. AddItem and the public UpdateItem both fill rows through the private
''' UpdateItem. Later lookups depend on the stream that the private UpdateItem stores in Tag.
''' ClearItems, AddItem and RemoveItem call themselves again through Invoke when they are called off
''' the control's thread. Printing and column handling come from the inherited classes.
''' </summary>
Public Class ListViewPlus
    Inherits ListViewPrint


    Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Refreshes every row whose Tag holds a stream with the same full file path. The loop does not
    ''' stop at the first match, and each refresh is wrapped in BeginUpdateColumnVisible and
    ''' EndUpdateColumnVisible.
    ''' </summary>
    Sub UpdateItem(ByVal itemtoupdate As vCardDAL.vCardStream)
        Dim litem As ListViewItem
        For Each litem In Items
            If Not litem.Tag Is Nothing AndAlso TypeOf litem.Tag Is vCardDAL.vCardStream AndAlso (DirectCast(litem.Tag, vCardDAL.vCardStream)).FileInfo.FullName = itemtoupdate.FileInfo.FullName Then
                BeginUpdateColumnVisible()
                UpdateItem(litem, itemtoupdate)
                EndUpdateColumnVisible()

            End If
        Next

    End Sub

    Private Sub UpdateItem(ByRef litem As ListViewItem, ByRef vcardstr As vCardDAL.vCardStream)

        ' Drops every sub-item after the row text, so a row can be rebuilt many times without
        ' collecting extra columns. Every path below then adds exactly seven sub-items.
        While litem.SubItems.Count > 1
            litem.SubItems.RemoveAt(1)
        End While
        Dim vitem As vCardDAL.vItem

        Dim DisplayName, Tel, Cell, TelWork, TelHome, TelPref, Email As String
        ' Icon 4 is used when the stream reports an error, when its lone card has an error, or
        ' when it holds no cards. Icon 1 marks a file with several cards and icon 0 one valid
        ' card, and only that last case fills in values.
        If vcardstr.StreamError > 0 Then
            litem.ImageIndex = 4
            litem.SubItems.Add("")
            litem.SubItems.Add("")
            litem.SubItems.Add("")
            litem.SubItems.Add("")
            litem.SubItems.Add("")
            litem.SubItems.Add("")
            litem.SubItems.Add("")
        Else
            If vcardstr.vCardCollection.Count > 1 Then
                litem.ImageIndex = 1
                litem.SubItems.Add("")
                litem.SubItems.Add("")
                litem.SubItems.Add("")
                litem.SubItems.Add("")
                litem.SubItems.Add("")
                litem.SubItems.Add("")
                litem.SubItems.Add("")
            ElseIf vcardstr.vCardCollection.Count = 1 AndAlso vcardstr.vCardCollection(0).vCardError = 0 Then
                litem.ImageIndex = 0
                DisplayName = "" : Tel = "" : TelHome = ""
                TelWork = "" : Email = "" : Cell = "" : TelPref = ""
                'ricerco gli elementi FN , TEL EMAIL
                For Each vitem In vcardstr.vCardCollection(0).vitems

                    If vitem.type = vCardDAL.Types.N Then

                        Dim sb As New System.Text.StringBuilder

                        ' Joins the non-empty components of N with "; ", so the values "Rossi",
                        ' "Mario", "", "" give "Rossi; Mario".
                        For idvalue = 0 To vitem.values.Count - 1
                            If CStr(vitem.values(idvalue)).Length > 0 Then
                                sb.Append(IIf(sb.Length = 0, "", "; ") & vitem.GetValue(idvalue))

                            End If
                        Next
                        DisplayName = sb.ToString
                    ElseIf vitem.type = vCardDAL.Types.FN Then

                    ElseIf vitem.type = vCardDAL.Types.TEL Then
                        ' Tel keeps the first TEL item of any type. Each typed field below keeps
                        ' the first TEL whose properties hold the matching TelTypes or
                        ' TelTypesVCard4 value, but PREF is looked for only among TelTypes.
                        If Tel = "" Then Tel = vitem.ValueTelToShow

                        If TelWork = "" AndAlso (vitem.props.IndexOf(vCardDAL.TelTypes.WORK) <> -1 Or vitem.props.IndexOf(vCardDAL.TelTypesVCard4.WORK) <> -1) Then TelWork = vitem.ValueTelToShow
                        If TelHome = "" AndAlso (vitem.props.IndexOf(vCardDAL.TelTypes.HOME) <> -1 Or vitem.props.IndexOf(vCardDAL.TelTypesVCard4.HOME) <> -1) Then TelHome = vitem.ValueTelToShow
                        If Cell = "" AndAlso (vitem.props.IndexOf(vCardDAL.TelTypes.CELL) <> -1 Or vitem.props.IndexOf(vCardDAL.TelTypesVCard4.CELL) <> -1) Then Cell = vitem.ValueTelToShow
                        If TelPref = "" AndAlso vitem.props.IndexOf(vCardDAL.TelTypes.PREF) <> -1 Then TelPref = vitem.ValueTelToShow
                    ElseIf vitem.type = vCardDAL.Types.EMAIL Then
                        If Email = "" Then Email = vitem.Value
                    End If
                Next
                ' The sub-item order is display name, first phone, preferred, work, home, mobile
                ' and first e-mail.
                litem.SubItems.Add(DisplayName)
                litem.SubItems.Add(Tel)
                litem.SubItems.Add(TelPref)
                litem.SubItems.Add(TelWork)
                litem.SubItems.Add(TelHome)
                litem.SubItems.Add(Cell)
                litem.SubItems.Add(Email)

            Else
                litem.ImageIndex = 4
                litem.SubItems.Add("")
                litem.SubItems.Add("")
                litem.SubItems.Add("")
                litem.SubItems.Add("")
                litem.SubItems.Add("")
                litem.SubItems.Add("")
                litem.SubItems.Add("")
            End If
        End If
        ' Tag is set last on every path, and the public UpdateItem finds rows by this stream's
        ' FileInfo.
        litem.Tag = vcardstr
    End Sub


    Private Delegate Sub ClearItemsCallback()
    Sub ClearItems()

        If Me.InvokeRequired Then

            Dim d As New ClearItemsCallback(AddressOf ClearItems)

            Me.Invoke(d, Nothing)

        Else
            Items.Clear()
        End If

    End Sub

    Private Delegate Sub AddItemCallback(ByVal item As vCardDAL.vCardStream)
    Public Sub AddItem(ByVal item As vCardDAL.vCardStream)
        ' Controllo se stiamo in un thread differente , in caso ->delegato , altrimenti reingresso.
        If Me.InvokeRequired Then
            Dim d As New AddItemCallback(AddressOf AddItem)

            Me.Invoke(d, New Object() {item})

        Else
            Dim s As String = System.IO.Path.GetFileNameWithoutExtension(item.FileInfo.Name)

            Dim l As New ListViewItem(s)

            Me.BeginUpdate()

            ' Unless a column update is in progress, each header in headersHidden goes back into
            ' Columns at zero width, at the DisplayIndex from its tag, before the row is built.
            ' After the row is added each one is passed to HideColumn again. BeginUpdate and
            ' EndUpdate stop repaints in between.
            If Not duringBeginUpdateColumns Then
                Do While headersHidden.Count > 0
                    Dim h As ColumnHeader = ExtractMinTag(headersHidden)
                    h.Width = 0
                    Me.Columns.Insert(DirectCast(h.Tag, ColumnModel.ColumnTag).DisplayIndex, h)
                    helpHidden.Add(h)
                Loop
            End If
            UpdateItem(l, item)
            Me.Items.Add(l)

            If Not duringBeginUpdateColumns Then
                Do While helpHidden.Count > 0
                    HideColumn(helpHidden(0), False)
                    helpHidden.Remove(helpHidden(0))
                Loop
            End If

            Me.EndUpdate()
            Me.Refresh()
        End If
    End Sub


    Private Delegate Sub RemoveItemCallback(ByVal FileName As String)
    Public Sub RemoveItem(ByVal FileName As String)
        ' Controllo se stiamo in un thread differente , in caso ->delegato , altrimenti reingresso.
        If Me.InvokeRequired Then

            Dim d As New RemoveItemCallback(AddressOf RemoveItem)

            Me.Invoke(d, New Object() {FileName})

        Else

            Dim l As ListViewItem

            For Each l In Items
                Dim s As String

                s = l.Text.ToUpper
                ' Compares the upper-cased row text, which AddItem set to the file name without
                ' extension, with FileName exactly as given. Callers must therefore pass that name
                ' in upper case, and only the first matching row is removed.
                If s = FileName Then


                    Me.BeginUpdate()
                    Items.Remove(l)
                    Me.EndUpdate()

                    Exit For
                End If

            Next l
        End If
    End Sub


    Public Sub SelectAll()
        Dim litem As ListViewItem
        For Each litem In Me.Items
            If litem.Selected = False Then
                litem.Selected = True
            End If
        Next
    End Sub

End Class
