' Adds vCard fields from the Insert menu and lays out the printed card sheet. Each Insert handler
' picks a field prefix from the string resources, sometimes by card version or a held Ctrl key,
' and passes it to AddField with the right encoding. The photo handler turns an image file into
' Base64 text first. For printing, PrintCards and ShowPrintPreview both drive the one myDoc
' document, whose BeginPrint handler resets the shared counters. MeasureTextHeight, DrawTableRow
' and DrawPhotoRow then stack rows down the page through the ByRef Y value.
Imports System.Drawing.Printing
Imports System.IO

Partial Public Class frmDataView
    Inherits Form

#Region "Insert Menu"

    Private Sub AddTelClick(sender As Object, e As EventArgs) Handles mnuTEL.Click

        ' On version 4 cards, holding Ctrl picks a different telephone prefix; every other case
        ' uses the default one.
        If vCardStream.vCardCollection(vCardIndex).vCardVersion = 4 AndAlso (ModifierKeys And Keys.Control) = Keys.Control Then
            AddField(Resources2.StringLookup.GetString(11560), vCardDAL.Encoding.Normal)
        Else
            AddField(Resources2.StringLookup.GetString(11600), vCardDAL.Encoding.Normal)
        End If

    End Sub

    Private Sub AddEmailClick(sender As Object, e As EventArgs) Handles mnuEMAIL.Click

        ' Version 4 cards always get the default email prefix, so the Ctrl variant only applies to
        ' older versions.
        If vCardStream.vCardCollection(vCardIndex).vCardVersion = 4 Then
            AddField(Resources2.StringLookup.GetString(11612), vCardDAL.Encoding.Normal)
        ElseIf (ModifierKeys And Keys.Control) = Keys.Control Then
            AddField(Resources2.StringLookup.GetString(11628), vCardDAL.Encoding.Normal)
        Else
            AddField(Resources2.StringLookup.GetString(11612), vCardDAL.Encoding.Normal)
        End If

    End Sub

    Private Sub AddTitleClick(sender As Object, e As EventArgs) Handles mnuTITLE.Click

        AddField(Resources2.StringLookup.GetString(11662), vCardDAL.Encoding.Normal)

    End Sub

    Private Sub AddOrgClick(sender As Object, e As EventArgs) Handles mnuORG.Click

        AddField(Resources2.StringLookup.GetString(11678), vCardDAL.Encoding.Normal)

    End Sub

    Private Sub AddRoleClick(sender As Object, e As EventArgs) Handles mnuROLE.Click

        AddField(Resources2.StringLookup.GetString(11690), vCardDAL.Encoding.Normal)

    End Sub

#Disable Warning IDE0060 ' Remove unused parameter
    Private Sub AddNoteClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNOTE.Click
#Enable Warning IDE0060 ' Remove unused parameter

        AddField(Resources2.StringLookup.GetString(11704), vCardDAL.Encoding.Normal)

    End Sub

#Disable Warning IDE0060 ' Remove unused parameter
    Private Sub AddBirthdayClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBDAY.Click
#Enable Warning IDE0060 ' Remove unused parameter

        ' Checks for an existing BDAY item first, so a card never gets a second birthday from this
        ' menu.
        Dim vC As vCardDAL.vCard = vCardStream.vCardCollection(vCardIndex)

        Dim ItemExists As Boolean = False
        For Each mItem As vCardDAL.vItem In vC.vitems
            If mItem.type = vCardDAL.Types.BDAY Then
                ItemExists = True
            End If
        Next

        If Not ItemExists Then
            AddField(Resources2.StringLookup.GetString(11718), vCardDAL.Encoding.Normal)
        End If

    End Sub

#Disable Warning IDE0060 ' Remove unused parameter
    Private Sub AddUrlClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuURL.Click
#Enable Warning IDE0060 ' Remove unused parameter
        AddField(Resources2.StringLookup.GetString(11732), vCardDAL.Encoding.Normal)
    End Sub

#Disable Warning IDE0060 ' Remove unused parameter
    Private Sub AddCustomClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCUSTOM.Click
#Enable Warning IDE0060 ' Remove unused parameter
        ' The last accepted custom name is offered as the default, so repeated inserts need no
        ' retyping.
        Dim Custom As String = InputBox(GetStrValue(Resources2.StringLookup.GetString(11744)), Text, Options.Custom)
        If Custom <> String.Empty Then
            ' Two resource strings are stripped from the input, so the text may end up empty even
            ' though the user typed something.
            Custom = Custom.Replace(Resources2.StringLookup.GetString(1158), String.Empty).Replace(Resources2.StringLookup.GetString(1338), String.Empty)
            If Options.KeepCustomUpperCase Then Custom = Custom.ToUpper()

            ' On this single-line If, remembering Options.Custom also depends on the check, so a
            ' name that was stripped to nothing is not saved.
            If Custom <> "" Then AddField(Resources2.StringLookup.GetString(2936) & Custom & Resources2.StringLookup.GetString(1158), vCardDAL.Encoding.Normal) : Options.Custom = Custom
        End If
    End Sub

#Disable Warning IDE0060 ' Remove unused parameter
    ''' <summary>
    ''' Handles both the PHOTO and LOGO menu items; which prefix is used is chosen later from the
    ''' sender's caption.
    ''' </summary>
    Private Sub InsertPhotoFromFile(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPHOTO.Click, mnuLOGO.Click
#Enable Warning IDE0060 ' Remove unused parameter

        Dim OpenDialog As OpenFileDialog = New OpenFileDialog
        OpenDialog.Filter = GetStrValue(Resources2.StringLookup.GetString(11762))
        OpenDialog.Title = GetStrValue(Resources2.StringLookup.GetString(11790))

        If OpenDialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then

            ' The image is re-encoded into a memory stream instead of copying the file bytes, so
            ' the stored data matches the format named in imgType.
            Dim imgPhoto As Image = Image.FromFile(OpenDialog.FileName)
            Dim imgStream As MemoryStream = New MemoryStream
            Dim imgType As String = String.Empty

            Dim strBase64 As String
            ' The extension is upper-cased before matching. Any extension not listed falls through
            ' to the DIB type and keeps the image's own raw format.
            Select Case Path.GetExtension(OpenDialog.FileName).ToUpper()
                Case Resources2.StringLookup.GetString(11816)
                    imgType = vCardDAL.PhotoTypes.GIF.ToString()
                    imgPhoto.Save(imgStream, System.Drawing.Imaging.ImageFormat.Gif)
                Case Resources2.StringLookup.GetString(11828)
                    imgType = vCardDAL.PhotoTypes.BMP.ToString()
                    imgPhoto.Save(imgStream, System.Drawing.Imaging.ImageFormat.Bmp)
                Case Resources2.StringLookup.GetString(11840)
                    imgType = vCardDAL.PhotoTypes.JPEG.ToString()
                    imgPhoto.Save(imgStream, System.Drawing.Imaging.ImageFormat.Jpeg)
                Case Resources2.StringLookup.GetString(11852)
                    imgType = vCardDAL.PhotoTypes.JPEG.ToString()
                    imgPhoto.Save(imgStream, System.Drawing.Imaging.ImageFormat.Jpeg)
                Case Resources2.StringLookup.GetString(11866)
                    imgType = vCardDAL.PhotoTypes.TIFF.ToString()
                    imgPhoto.Save(imgStream, System.Drawing.Imaging.ImageFormat.Tiff)
                Case Resources2.StringLookup.GetString(11878)
                    imgType = vCardDAL.PhotoTypes.WMF.ToString()
                    imgPhoto.Save(imgStream, System.Drawing.Imaging.ImageFormat.Wmf)
                Case Else
                    imgType = vCardDAL.PhotoTypes.DIB.ToString()
                    imgPhoto.Save(imgStream, imgPhoto.RawFormat)
            End Select
            strBase64 = Base64Codec.Base64.EncodeBase64(imgStream.ToArray())
            imgStream.Close()
            ' Disposing the image releases the file that Image.FromFile keeps open.
            imgPhoto.Dispose()

            ' An empty Base64 result adds nothing. Version 4 and older cards use different
            ' separator strings around the type and data, and both pass Encoding.Base64 so
            ' AddField treats the value as encoded.
            If strBase64 <> "" Then
                If vCardStream.vCardCollection(vCardIndex).vCardVersion = 4 Then
                    ' Comparing the sender's text with resource 7968 picks between two field
                    ' prefixes, which lets one handler serve both menu items.
                    AddField(IIf(DirectCast(sender, ToolStripMenuItem).Text = Resources2.StringLookup.GetString(7968), Resources2.StringLookup.GetString(1324), Resources2.StringLookup.GetString(1312)) _
                               & IIf(imgType = String.Empty, String.Empty, Resources2.StringLookup.GetString(11890) & imgType) _
                               & Resources2.StringLookup.GetString(11918) & strBase64 & IIf(Options.AddNewLineToImages, Resources2.StringLookup.GetString(1288), String.Empty), vCardDAL.Encoding.Base64)
                Else
                    AddField(IIf(DirectCast(sender, ToolStripMenuItem).Text = Resources2.StringLookup.GetString(7968), Resources2.StringLookup.GetString(1324), Resources2.StringLookup.GetString(1312)) _
                               & IIf(imgType = String.Empty, String.Empty, Resources2.StringLookup.GetString(1940) & imgType) _
                               & Resources2.StringLookup.GetString(11938) & strBase64 & IIf(Options.AddNewLineToImages, Resources2.StringLookup.GetString(1288), String.Empty), vCardDAL.Encoding.Base64)
                End If
            End If

        End If

    End Sub

#End Region

#Region "Print Document"

    ''' <summary>
    ''' WithEvents lets BeginPrint, and any other handlers, be wired with Handles to this shared
    ''' document.
    ''' </summary>
    Private WithEvents myDoc As PrintDocument

#Disable Warning IDE0060 ' Remove unused parameter
    ''' <summary>
    ''' Runs at the start of every print or preview job. Each new pass therefore starts again from
    ''' the first card and entry instead of continuing from where the last job stopped.
    ''' </summary>
    Private Sub ResetPrintCounters(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles myDoc.BeginPrint
#Enable Warning IDE0060 ' Remove unused parameter
        _entryItemIndex = 0
        _printCardIndex = 0
        _currentIndex = 0
    End Sub

    ''' <summary>
    ''' Draws one resource string in light gray, running vertically inside the margin rectangle. The
    ''' font, brush and format are disposed right after drawing.
    ''' </summary>
    Private Sub DrawPageHeader(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim sf As StringFormat = New StringFormat()
        Dim br As SolidBrush = New SolidBrush(Color.LightGray)
        Dim rect As RectangleF = New RectangleF()
        Dim fnt As Font = New Font(Resources2.StringLookup.GetString(11976), 14.0F)

        rect.X = e.MarginBounds.Left
        rect.Y = e.MarginBounds.Top
        rect.Width = e.MarginBounds.Width
        rect.Height = e.MarginBounds.Height

        sf.FormatFlags = StringFormatFlags.DirectionVertical

        e.Graphics.DrawString(Resources2.StringLookup.GetString(11990), fnt, br, rect, sf)
        fnt.Dispose()
        br.Dispose()
        sf.Dispose()

    End Sub

    Private Sub PrintCards()

        Try

            ' With no cards loaded, it returns before any dialog is shown.
            If Not vCardStream.vCardCollection.Count > 0 Then
                Exit Sub
            End If

            Dim pg As PrintDialog = New PrintDialog()
            pg.Document = Me.myDoc

            If pg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Me.myDoc.Print()
            End If

        Catch ex As Exception
            ' Any failure, including one while printing, is reported with its stack trace instead
            ' of being thrown.
            mdlMain.MessageBox(ex.Message & Resources2.StringLookup.GetString(1288) & ex.StackTrace, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub ShowPrintPreview()

        Dim pgv As PrintPreviewDialog = New PrintPreviewDialog()
        ' The Finally block disposes the dialog even on the early Exit Sub when there are no
        ' cards.
        Try

            If Not vCardStream.vCardCollection.Count > 0 Then
                Exit Sub
            End If

            pgv.Document = Me.myDoc
            pgv.WindowState = FormWindowState.Maximized
            pgv.ShowDialog()

        Catch ex As Exception
            mdlMain.MessageBox(ex.Message & Resources2.StringLookup.GetString(1288) & ex.StackTrace, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            pgv.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Measures the text wrapped to the data column width (margin width minus ClientLeft). The
    ''' height is never less than one font line, so an empty string still gets a full line. The
    ''' Single result is converted to Integer by rounding; for example, 31.6 becomes 32.
    ''' </summary>
    Private Function MeasureTextHeight(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal MyFont As Font, ByVal MyString As String) As Integer

        Dim myHeight As Integer
        Dim Measure As SizeF = New SizeF()
        Measure = e.Graphics.MeasureString(MyString, MyFont, CInt(e.MarginBounds.Width - ClientLeft))

        If Measure.Height < MyFont.GetHeight Then
            myHeight = MyFont.GetHeight
        Else
            myHeight = Measure.Height
        End If

        Return myHeight

    End Function

#Disable Warning IDE0060 ' Remove unused parameter
    ''' <summary>
    ''' Draws a two-cell row. ClientLeft is the width of the label column. The label is
    ''' right-aligned and the data is left-aligned in the rest of the margin width. Because Y is
    ''' ByRef it is moved down by the row height, so calls can be chained down the page; X is left
    ''' unchanged.
    ''' </summary>
    Private Sub DrawTableRow(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal fnt As Font, ByRef X As Integer, ByRef Y As Integer, ByVal VariableName As String, ByVal DataString As String, Optional ByVal mArray As ArrayList = Nothing)
#Enable Warning IDE0060 ' Remove unused parameter

        ' Adding 5 gives padding below the text, since the text is drawn 2 units below the row
        ' top.
        Dim MyHeight As Integer = MeasureTextHeight(e, fnt, DataString) + 5
        Dim TextRectangle As New RectangleF()

        Dim CenterFormat As New StringFormat()
        CenterFormat.Alignment = StringAlignment.Far

        e.Graphics.DrawRectangle(Pens.Black, X, Y, ClientLeft, MyHeight)

        TextRectangle.X = X + 1
        TextRectangle.Y = Y + 2
        TextRectangle.Width = ClientLeft
        TextRectangle.Height = MyHeight

        e.Graphics.DrawString(VariableName, fnt, Brushes.Black, TextRectangle, CenterFormat)

        CenterFormat.Alignment = StringAlignment.Near

        e.Graphics.DrawRectangle(Pens.Black, X + ClientLeft, Y, e.MarginBounds.Width - ClientLeft, MyHeight)

        TextRectangle.X = X + 1 + ClientLeft
        TextRectangle.Y = Y + 2
        TextRectangle.Width = e.MarginBounds.Width - ClientLeft - 1
        TextRectangle.Height = MyHeight

        e.Graphics.DrawString(DataString, fnt, Brushes.Black, TextRectangle, CenterFormat)

        ' The extra items are placed right to left from the right margin, starting with the last
        ' one, so the last item sits rightmost. For example, with the right margin at 750, a
        ' 40-wide image is drawn at 710 and a following 30-wide string at 680. These items do not
        ' change the row height, and images are drawn at their own size.
        If mArray IsNot Nothing Then

            TextRectangle.X = e.MarginBounds.Right

            For ImgCount As Integer = mArray.Count - 1 To 0 Step -1

                If TypeOf mArray.Item(ImgCount) Is Image Then

                    Dim mImage As Image = DirectCast(mArray.Item(ImgCount), Image)

                    TextRectangle.X = TextRectangle.X - mImage.Width
                    TextRectangle.Width = mImage.Width
                    TextRectangle.Height = mImage.Height

                    e.Graphics.DrawImage(mImage, TextRectangle)

                ElseIf TypeOf mArray.Item(ImgCount) Is String Then

                    Dim TextWidth As Single = e.Graphics.MeasureString(mArray.Item(ImgCount), fnt).Width

                    TextRectangle.X = TextRectangle.X - TextWidth
                    TextRectangle.Width = TextWidth

                    e.Graphics.DrawString(mArray.Item(ImgCount), fnt, Brushes.Black, TextRectangle, CenterFormat)

                End If

            Next

        End If

        Y = Y + MyHeight

    End Sub

#Disable Warning IDE0060 ' Remove unused parameter
    ''' <summary>
    ''' Scales the image to the data column so its aspect ratio is kept. For an 800x600 image and a
    ''' 500-wide column, the width becomes 500 and the height 600/800*500 = 375. The row height is
    ''' the image height, with no padding, and Y moves down by that amount.
    ''' </summary>
    Private Sub DrawPhotoRow(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal fnt As Font, ByRef X As Integer, ByRef Y As Integer, ByVal VariableName As String, ByVal ImageData As Image)
#Enable Warning IDE0060 ' Remove unused parameter

        Dim ImageWidth As Integer = Math.Min(ImageData.Width, e.MarginBounds.Width - ClientLeft)
        Dim ImageHeight As Integer = (ImageData.Height / ImageData.Width) * ImageWidth

        Dim TextRectangle As New RectangleF()

        Dim CenterFormat As New StringFormat()
        CenterFormat.Alignment = StringAlignment.Far

        e.Graphics.DrawRectangle(Pens.Black, X, Y, ClientLeft, ImageHeight)

        TextRectangle.X = X + 1
        TextRectangle.Y = Y + 2
        TextRectangle.Width = ClientLeft
        TextRectangle.Height = ImageHeight

        e.Graphics.DrawString(VariableName, fnt, Brushes.Black, TextRectangle, CenterFormat)

        TextRectangle.X = X + ClientLeft
        TextRectangle.Y = Y
        TextRectangle.Width = ImageWidth
        TextRectangle.Height = ImageHeight

        e.Graphics.DrawImage(ImageData, TextRectangle)

        ' The frame is drawn after the image, so its border lies on top of the image edges.
        e.Graphics.DrawRectangle(Pens.Black, X + ClientLeft, Y, e.MarginBounds.Width - ClientLeft, ImageHeight)

        Y = Y + ImageHeight

    End Sub

#End Region

End Class
