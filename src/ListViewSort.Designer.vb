Partial Class ListViewSort
    Inherits System.Windows.Forms.ListView

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            If headersHidden IsNot Nothing Then
                headersHidden.Clear()
                headersHidden = Nothing
            End If
            If helpHidden IsNot Nothing Then
                helpHidden.Clear()
                helpHidden = Nothing
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents images As System.Windows.Forms.ImageList
    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ListViewSort))

        Me.images = New System.Windows.Forms.ImageList(Me.components)
        '
        'images
        '
        Me.images.ImageSize = New System.Drawing.Size(16, 16)
        Me.images.ImageStream = CType(resources.GetObject("images.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.images.TransparentColor = System.Drawing.Color.Transparent

    End Sub

End Class
