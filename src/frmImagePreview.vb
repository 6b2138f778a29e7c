''' <summary>
''' Displays an image in a picture box, or a "no image" label when given Nothing. Closing only hides
''' the form, so the same instance can be shown again. A shared helper scales an image to fit within
''' a given size while keeping its aspect ratio.
''' </summary>
Public Class frmImagePreview

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub ShowImage(ByVal Image As System.Drawing.Image)

        If Image Is Nothing Then
            picBox.Visible = False
            lblNoImage.Visible = True

        Else
            picBox.Image = Image
            lblNoImage.Visible = False
            picBox.Visible = True
        End If

    End Sub


    Private Sub frmImagePreview_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Every close is cancelled, so the instance and its current image survive for the next
        ' ShowImage call.
        e.Cancel = True
        Hide()

    End Sub


    Public Shared Function ResizeImage(ByVal imgToResize As Image, ByVal size As Size) As Image

        Dim originalW As Integer = imgToResize.Width
        Dim originalH As Integer = imgToResize.Height

        Dim percentWidth As Single = 0
        Dim percentHeight As Single = 0
        Dim percent As Single = 0

        percentWidth = (CType(size.Width, Single) / CType(originalW, Single))
        percentHeight = (CType(size.Height, Single) / CType(originalH, Single))

        ' The smaller ratio is used so both sides fit. Example: 400x200 into 100x100 gives 0.25
        ' and 0.5, so 0.25 is chosen and the result is 100x50.
        If (percentHeight < percentWidth) Then
            percent = percentHeight
        Else
            percent = percentWidth
        End If

        ' Fix truncates toward zero, so rounding never pushes a side past the requested size.
        Dim newWidth As Integer = CInt(Fix(originalW * percent))
        Dim newHeight As Integer = CInt(Fix(originalH * percent))

        Dim newImage As New Bitmap(newWidth, newHeight)
        Dim newGraphic As Graphics = System.Drawing.Graphics.FromImage(newImage)
        newGraphic.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
        newGraphic.DrawImage(imgToResize, 0, 0, newWidth, newHeight)
        newGraphic.Dispose()

        ' The result is a new Bitmap, and the source image is left undisposed for the caller.
        Return newImage

    End Function

End Class
