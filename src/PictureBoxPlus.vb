''' <summary>
''' Shows a vCard item's picture and offers a right-click menu for copying, saving, erasing and
''' reordering it. The item is kept in Tag. The constructor builds the fixed commands, then adds one
''' disabled entry per photo-type enum name, with the item's props checked. Last comes a disabled
''' size entry, which SizeChanged keeps current. Erase and move clicks only raise ErasevItem or
''' MoveItem and leave the change to the receiver, while copy and save act directly on Image after a
''' license check.
''' </summary>
Public Class PictureBoxPlus
    Inherits PictureBox

    Public Event ErasevItem(ByVal pbx As PictureBoxPlus, ByVal vi As vCardDAL.vItem)
    Public Event MoveItem(ByVal vi As vCardDAL.vItem, ByVal md As vCardDAL.MoveDirection)

#Region " Constructor "
    ''' <summary>
    ''' The vItem goes into Tag before anything else because the erase and move handlers read it
    ''' back from there.
    ''' </summary>
    Public Sub New(ByVal vItem As vCardDAL.vItem)
        Me.Tag = vItem
        Me.BorderStyle = BorderStyle.Fixed3D
        Me.SizeMode = PictureBoxSizeMode.AutoSize

        'create context-menu
        createContextMenu()
        Me.ContextMenuStrip = Me.cntMenu

        'add "image my-array" - menu
        setMenu(GetType(vCardDAL.PhotoTypes), vItem.props, True, False)

        ' This is added last so the size entry sits below the photo-type entries; its first text
        ' uses the control size at this moment, and PictureBoxSizeChanged later replaces it with
        ' the image dimensions.
        MenuItemImgSize()
    End Sub
#End Region

#Region " MenuItem-functions "

    Private Sub MenuItemImgSize()
        Dim x As New System.Windows.Forms.ToolStripSeparator
        Me.cntMenu.Items.Add(x)

        Me.mnuImageSize = New ToolStripMenuItem
        Me.mnuImageSize.Text = My.Resources.SnImageSize & Me.Width.ToString & " x " & Me.Height.ToString & My.Resources.SnPixels
        ' Disabled so the entry acts as a read-only label.
        Me.mnuImageSize.Enabled = False
        Me.cntMenu.Items.Add(Me.mnuImageSize)
    End Sub

    '--- creates an itemmenu according to an ENUM - type
    Private Function setMenu(ByVal EnumType As Type, ByVal ItemnamesArray As ArrayList, Optional radioCheck As Boolean = False, Optional enabled As Boolean = False) As Boolean
        ' Each enum name becomes one item, checked when any entry of ItemnamesArray has the same
        ' ToString text; e.g. a list holding only the second member's name checks just the second
        ' item, and duplicates merely set Checked again.
        For Each item In System.Enum.GetNames(EnumType)
            Dim menuItem As New MenuItemPlus
            menuItem.Text = item
            If radioCheck Then menuItem.RadioCheck = True
            menuItem.Enabled = enabled

            For Each arrayItem In ItemnamesArray
                If arrayItem.ToString = item Then
                    menuItem.Checked = True
                End If
            Next

            Me.cntMenu.Items.Add(menuItem)
        Next

        ' There is no failure path, so the result is always True.
        Return True
    End Function
#End Region

#Region " Context-Menu Handling "
    Private Sub createContextMenu()
        Me.cntMenu = New ContextMenuStrip
        Me.mnuCopyClipboard = New ToolStripMenuItem
        Me.mnuSaveAs = New ToolStripMenuItem

        Me.mnuErase = New ToolStripMenuItem
        Me.MenuItem4 = New ToolStripSeparator
        Me.mnuMoveUp = New ToolStripMenuItem
        Me.mnuMoveDown = New ToolStripMenuItem

        ' The AddRange order fixes the menu order, and the trailing separator divides these
        ' commands from the photo-type items appended by setMenu.
        Me.cntMenu.Items.AddRange(New ToolStripItem() {Me.mnuCopyClipboard, Me.mnuSaveAs, Me.mnuErase, Me.MenuItem4, Me.mnuMoveUp, Me.mnuMoveDown, New System.Windows.Forms.ToolStripSeparator()})

        Me.mnuCopyClipboard.Text = My.Resources.SnCopyClipboard
        Me.mnuSaveAs.Text = My.Resources.SnSaveAs

        Me.mnuErase.Text = My.Resources.SnErase
        ' Erase is wired with AddHandler, whereas the other commands use Handles clauses.
        AddHandler Me.mnuErase.Click, AddressOf DeleteItem
        Me.mnuMoveUp.Text = My.Resources.SnMoveUp
        Me.mnuMoveDown.Text = My.Resources.SnMoveDown

        Me.MenuItem4.Text = My.Resources.SnImageDim
    End Sub

    Private Sub DeleteItem(ByVal o As Object, ByVal e As EventArgs)
        If Not (Me.Tag Is Nothing) Then
            ' Passing the control itself lets the receiver remove this box as well as the item.
            RaiseEvent ErasevItem(Me, CType(Me.Tag, vCardDAL.vItem))
        End If
    End Sub

    Private Sub MoveUpItem(ByVal o As Object, ByVal e As System.EventArgs) Handles mnuMoveUp.Click
        If Not (Me.Tag Is Nothing) Then
            RaiseEvent MoveItem(CType(Me.Tag, vCardDAL.vItem), vCardDAL.MoveDirection.up)
        End If
    End Sub

    Private Sub MoveDownItem(ByVal o As Object, ByVal e As System.EventArgs) Handles mnuMoveDown.Click
        If Not (Me.Tag Is Nothing) Then
            RaiseEvent MoveItem(CType(Me.Tag, vCardDAL.vItem), vCardDAL.MoveDirection.down)
        End If
    End Sub

    Private Sub CopyClipboard(ByVal o As Object, ByVal e As EventArgs) Handles mnuCopyClipboard.Click
        If Not Licensing.LicenseValidator.IsRegistered() Then
            mdlMain.MessageBox(My.Resources.NoLicense, My.Resources.SnAttention, MessageBoxButtons.OK, MessageBoxIcon.None)
            Exit Sub
        End If

        Dim MemDataObj As New DataObject
        ' autoConvert True lets the bitmap also be offered in compatible formats, and True in
        ' SetDataObject keeps the data on the clipboard after the application exits.
        MemDataObj.SetData(DataFormats.Bitmap, True, Me.Image)
        Clipboard.SetDataObject(MemDataObj, True)
    End Sub

    Private Sub SaveAs(ByVal o As Object, ByVal e As EventArgs) Handles mnuSaveAs.Click
        If Not Licensing.LicenseValidator.IsRegistered() Then
            mdlMain.MessageBox(My.Resources.NoLicense, My.Resources.SnAttention, MessageBoxButtons.OK, MessageBoxIcon.None)
            Exit Sub
        End If

        Dim dlgSave As New SaveFileDialog

        dlgSave.Filter = mdlMain.GetStrValue(My.Resources.VcfJpgStr)
        dlgSave.Title = CType(o, System.Windows.Forms.ToolStripMenuItem).Text()

        Dim owner As System.Windows.Forms.Form = Me.FindForm()
        If Not owner Is Nothing Then
            ' A form title other than the application title is treated as a file name with its
            ' last four characters dropped, e.g. "contact.vcf" suggests "contact".
            If owner.Text <> mdlMain.GetStrValue(My.Resources.ApplicationTitle) Then dlgSave.FileName = owner.Text.Remove(owner.Text.Length - 4, 4)
        End If

        If dlgSave.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.Image.Save(dlgSave.FileName)
        End If
    End Sub

    ''' <summary>
    ''' With AutoSize the box resizes when an image is assigned, which keeps the size entry in step;
    ''' with no image it shows the zero text.
    ''' </summary>
    Private Sub PictureBoxSizeChanged(ByVal o As Object, ByVal e As EventArgs) Handles MyBase.SizeChanged
        If Me.Image Is Nothing Then
            Me.mnuImageSize.Text = My.Resources.SnImageSize & My.Resources.SnZero
        Else
            Me.mnuImageSize.Text = My.Resources.SnImageSize & Me.Image.Width.ToString & " x " & Me.Image.Height.ToString & My.Resources.SnPixels
        End If
    End Sub

#End Region

End Class
