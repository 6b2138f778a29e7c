''' <summary>
''' Prints the list's columns and rows as a table through a PrintDocument, either straight after a
''' PrintDialog or inside a PrintPreviewDialog, with page setup edited on the same document.
''' BeginPrint resets the page counter and the next-row index. Each PrintPage event draws the title
''' on the first page only, then the header row, as many rows as fit and a footer, carrying on from
''' where the previous page stopped. Fonts, colours, title, grid and footer options sit in fields
''' and properties read at print time, and DrawElement separately renders one positioned element.
''' </summary>
Public Class ListViewPrint
    Inherits ListViewSort
    ''' <summary>
    ''' Extra vertical pixels after each printed row. px_mardx is subtracted from each cell's width
    ''' and px_marsx moves its text right from the column's left edge.
    ''' </summary>
    Public px_linea As Integer = 5
    Public px_mardx As Integer = 5
    Public px_marsx As Integer = 5
    Private mytitleDoc As String = ""
    Private fntTitleCol As Font
    Private frtTitleDoc As Font
    Private fntRighe As Font

    Dim bDrawGrid As Boolean = True

    Dim myColorTitleDoc As Color = Color.Black
    Dim myColorTitleCol As Color = Color.Black
    Dim myColorRighe As Color = Color.Black

    WithEvents MyDoc As System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' prec is the index of the next item to print and Counter the number of pages started. Both
    ''' persist across PrintPage calls and are reset in BeginPrint.
    ''' </summary>
    Dim prec As Integer
    Dim Counter As Integer
    Public NumberPage As Boolean = True
    Public DatePage As Boolean = True


    Sub New()
        MyBase.New()
        Me.DoubleBuffered = True
        ' Font family names come from resources, with the title at size 14 and the column headers
        ' and rows at size 8.
        frtTitleDoc = New Font(My.Resources.ListViewPrint_frtTitleDoc, 14)
        fntTitleCol = New Font(My.Resources.ListViewPrint_fntTitleCol, 8)
        fntRighe = New Font(My.Resources.ListViewPrint_fntRighe, 8)

        myColorTitleDoc = Color.Black
        myColorTitleCol = Color.Black
        myColorRighe = Color.Black
        MyDoc = New System.Drawing.Printing.PrintDocument
    End Sub
    ''' <summary>
    ''' Draws one element offset by x and y: rectangles as outlines and labels as aligned text.
    ''' Fields are drawn as the first item's text in the column whose header equals Elem.Text, and
    ''' images are loaded from the file path in Elem.Text.
    ''' </summary>
    Public Sub DrawElement(ByVal Elem As Element, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal x As Integer, ByVal y As Integer)

        Select Case Elem.TypeElem
            Case ElementType.Rectangle
                e.Graphics.DrawRectangle(New Pen(Elem.Color), x + Elem.Rectangle.X, y + Elem.Rectangle.Y, Elem.Rectangle.Width, Elem.Rectangle.Height)

            Case ElementType.Label
                Dim r As New RectangleF(x + Elem.Rectangle.X, y + Elem.Rectangle.Y, Elem.Rectangle.Width, Elem.Rectangle.Height)
                Dim af As New StringFormat
                Select Case Elem.Alignment
                    Case HorizontalAlignment.Left
                        af.Alignment = StringAlignment.Near
                    Case HorizontalAlignment.Right
                        af.Alignment = StringAlignment.Far
                    Case HorizontalAlignment.Center
                        af.Alignment = StringAlignment.Center
                End Select


                e.Graphics.DrawString(CStr(Elem.Text), Elem.Font, New SolidBrush(Elem.Color), r, af)

            Case ElementType.Field
                Dim r As New RectangleF(x + Elem.Rectangle.X, y + Elem.Rectangle.Y, Elem.Rectangle.Width, Elem.Rectangle.Height)
                Dim af As New StringFormat
                Select Case Elem.Alignment
                    Case HorizontalAlignment.Left
                        af.Alignment = StringAlignment.Near
                    Case HorizontalAlignment.Right
                        af.Alignment = StringAlignment.Far
                    Case HorizontalAlignment.Center
                        af.Alignment = StringAlignment.Center
                End Select

                Dim i As Integer = 0
                ' Elem.Text must match some column header, and at least one item must exist
                ' because the value is read from Items(0).
                Do Until Elem.Text = Columns(i).Text
                    i = i + 1
                Loop
                Dim s As String = Items(0).SubItems(i).Text
                Select Case Elem.Format
                    Case FormatType.Text
                        e.Graphics.DrawString(s, Elem.Font, New SolidBrush(Elem.Color), r, af)
                    Case FormatType.Number
                        e.Graphics.DrawString(s, Elem.Font, New SolidBrush(Elem.Color), r, af)
                End Select
            Case ElementType.Image
                Dim r As New RectangleF(x + Elem.Rectangle.X, y + Elem.Rectangle.Y, Elem.Rectangle.Width, Elem.Rectangle.Height)
                ' The image is disposed right after drawing, which releases the file it was loaded
                ' from.
                Dim img As Image = Image.FromFile(Elem.Text)
                e.Graphics.DrawImage(img, r)
                img.Dispose()

        End Select

    End Sub

    Private Sub MyDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles MyDoc.PrintPage
        Dim i, p As Integer
        Dim s As String
        'prime coordinate della zona stampabile
        Dim x As Integer = e.MarginBounds.Left
        Dim y As Integer = e.MarginBounds.Top
        ' la, the row font height, is the step used both for the header band and for each row.
        Dim la As Integer = fntRighe.GetHeight(e.Graphics)

        'prima pagina-->stampo il titolo del documento
        If Counter = 0 Then
            If mytitleDoc.Length > 0 Then
                Dim ra As New RectangleF(e.MarginBounds.Left, y, e.MarginBounds.Right - e.MarginBounds.Left, frtTitleDoc.GetHeight)
                Dim af As New StringFormat()
                af.Alignment = StringAlignment.Center
                e.Graphics.DrawString(mytitleDoc, frtTitleDoc, New SolidBrush(colorTitleDoc), ra, af)
                y = y + frtTitleDoc.GetHeight
            End If
        End If
        ' Counter is increased after the title check, so it equals the current page number when
        ' the footer prints it.
        Counter += 1

        If drawgrid Then
            e.Graphics.DrawRectangle(New Pen(Color.Black), New Rectangle(x, y, e.MarginBounds.Width, fntTitleCol.GetHeight))
            e.Graphics.DrawLine(New Pen(Color.Black), e.MarginBounds.Right, y, e.MarginBounds.Right, e.MarginBounds.Bottom)
            e.Graphics.DrawLine(New Pen(Color.Black), e.MarginBounds.Left, e.MarginBounds.Bottom, e.MarginBounds.Right, e.MarginBounds.Bottom)
        End If

        Dim _colorTitleCol As New SolidBrush(colorTitleCol)

        'disegno i titoli di colonna

        'calcoliamo la lunghezza totale delle intestazioni
        Dim w As Integer = 0
        ' Printed widths keep the on-screen proportions. With screen widths 100 and 300 and a
        ' margin width of 800, the columns print 200 and 600 wide.
        For p = 0 To Columns.Count - 1
            w = w + Columns(p).Width
        Next

        x = e.MarginBounds.Left
        For p = 0 To Columns.Count - 1

            Dim ra As New RectangleF(x + px_marsx, y, (Columns(p).Width / w * e.MarginBounds.Width) - px_mardx, FontTitleCol.GetHeight)

            Dim af As New StringFormat
            If Columns(p).TextAlign = HorizontalAlignment.Left Then
                af.Alignment = StringAlignment.Near
            ElseIf Columns(p).TextAlign = HorizontalAlignment.Right Then
                af.Alignment = StringAlignment.Far
            Else : af.Alignment = StringAlignment.Center
            End If

            If drawgrid Then
                ' Each column gets a vertical line at its left edge down to the bottom margin,
                ' while the header box and the outer right and bottom lines were drawn above.
                e.Graphics.DrawLine(New Pen(Color.Black), x, y, x, e.MarginBounds.Bottom)
            End If

            e.Graphics.DrawString(Columns(p).Text, FontTitleCol, _colorTitleCol, ra, af)
            x = x + Columns(p).Width / w * e.MarginBounds.Width

        Next p


        ' Rows print while another row height fits above the bottom margin and items remain. Each
        ' row moves y down by la plus px_linea, for example 13 + 5 = 18 pixels.
        y = y + la
        Dim bColRighe As New SolidBrush(colorRighe)
        'scriviamo le informazioni
        While y + la < e.MarginBounds.Bottom And prec < Items.Count

            x = e.MarginBounds.Left
            For i = 0 To Columns.Count - 1

                Dim af As New StringFormat

                If Columns(i).TextAlign = HorizontalAlignment.Left Then
                    af.Alignment = StringAlignment.Near
                ElseIf Columns(i).TextAlign = HorizontalAlignment.Right Then
                    af.Alignment = StringAlignment.Far
                Else : af.Alignment = StringAlignment.Center
                End If
                ' Text too long for its one-line cell ends with an ellipsis.
                af.Trimming = StringTrimming.EllipsisCharacter

                Dim ra As New RectangleF(x + px_marsx, y, (Columns(i).Width / w * e.MarginBounds.Width) - px_mardx, fntRighe.GetHeight + 1)

                ' The sub-item is picked by the DisplayIndex in the column's tag, not by the
                ' column's position in Columns, so every column must carry a
                ' ColumnModel.ColumnTag.
                s = Items(prec).SubItems(DirectCast(Columns(i).Tag, ColumnModel.ColumnTag).DisplayIndex).Text

                e.Graphics.DrawString(s, fntRighe, bColRighe, ra, af)

                x = x + Columns(i).Width / w * e.MarginBounds.Width
            Next

            y = y + la + px_linea
            prec += 1
        End While

        'scriviamo la data del foglio stampato

        Dim rc As New RectangleF(e.MarginBounds.Left, e.MarginBounds.Bottom, e.MarginBounds.Right - e.MarginBounds.Left, fntRighe.GetHeight)

        ' The footer sits just below the bottom margin, with the page number centred and the
        ' current date right-aligned in the same rectangle.
        If NumberPage Then
            Dim centerFormat = New StringFormat
            centerFormat.Alignment = StringAlignment.Center
            e.Graphics.DrawString(Counter, fntRighe, New SolidBrush(Color.Black), rc, centerFormat)
        End If
        If DatePage Then
            Dim myformat As New StringFormat
            myformat.Alignment = StringAlignment.Far
            e.Graphics.DrawString(Today, fntRighe, New SolidBrush(Color.Black), rc, myformat)
        End If

        'settiamo la variabile della printdocument
        If y + la >= e.MarginBounds.Bottom AndAlso prec < Items.Count Then
            ' Another page is asked for only when the loop stopped for lack of room with items
            ' still left. Otherwise HasMorePages keeps its default and printing ends.
            e.HasMorePages = True
        End If

    End Sub

    Private Sub MyDoc_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles MyDoc.BeginPrint
        ' Runs at the start of every print or preview, so a preview followed by a print starts
        ' again from page 1 and the first item.
        Counter = 0
        prec = 0
    End Sub

    Public Sub Print()
        Try
            Dim dg As New PrintDialog()
            dg.Document = Me.MyDoc
            ' Printing starts only when the dialog is confirmed, and any exception is shown with
            ' its stack trace instead of propagating.
            If dg.ShowDialog() = DialogResult.OK Then

                MyDoc.Print()
            End If
        Catch ex As Exception
            mdlMain.MessageBox(ex.Message & My.Resources.ListViewPrint_line_feed & ex.StackTrace, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Public Sub PrintPreview()
        ' The preview renders through the same BeginPrint and PrintPage handlers as real printing.
        Dim PWin As New PrintPreviewDialog()
        PWin.Document = Me.MyDoc
        PWin.WindowState = FormWindowState.Maximized
        PWin.ShowDialog()
        PWin.Dispose()
    End Sub

    Public Sub PageSetup()
        Dim PD As New PageSetupDialog
        ' The dialog works on the document's own settings objects, which are assigned back to the
        ' document on OK.
        PD.PrinterSettings = Me.MyDoc.PrinterSettings

        PD.PageSettings = Me.MyDoc.DefaultPageSettings

        PD.EnableMetric = True
        If PD.ShowDialog() = DialogResult.OK Then

            Me.MyDoc.PrinterSettings = PD.PrinterSettings

            Me.MyDoc.DefaultPageSettings = PD.PageSettings
        End If

    End Sub

    ''' <summary>
    ''' An empty title leaves out the title band on the first page.
    ''' </summary>
    Public Property Title() As String
        Get
            Return mytitleDoc
        End Get
        Set(ByVal Value As String)
            mytitleDoc = Value
        End Set
    End Property
    Public Property FontTitleCol() As Font
        Get
            Return fntTitleCol
        End Get
        Set(ByVal Value As Font)
            fntTitleCol = Value
        End Set
    End Property
    Public Property FontRighe() As Font
        Get
            Return fntRighe
        End Get
        Set(ByVal Value As Font)
            fntRighe = Value
        End Set
    End Property
    Public Property FontTitleDoc() As Font
        Get
            Return frtTitleDoc
        End Get
        Set(ByVal Value As Font)
            frtTitleDoc = Value
        End Set
    End Property
    Public Property colorTitleDoc() As Color
        Get
            Return myColorTitleDoc
        End Get
        Set(ByVal Value As Color)
            myColorTitleDoc = Value
        End Set
    End Property
    Public Property colorTitleCol() As Color
        Get
            Return myColorTitleCol
        End Get
        Set(ByVal Value As Color)
            myColorTitleCol = Value
        End Set
    End Property
    Public Property colorRighe() As Color
        Get
            Return myColorRighe
        End Get
        Set(ByVal Value As Color)
            myColorRighe = Value
        End Set
    End Property
    ''' <summary>
    ''' When true, PrintPage draws the header box, the outer right and bottom lines and the column
    ''' separators.
    ''' </summary>
    Public Property drawgrid() As Boolean
        Get
            Return bDrawGrid
        End Get
        Set(ByVal Value As Boolean)
            bDrawGrid = Value
        End Set
    End Property

End Class
