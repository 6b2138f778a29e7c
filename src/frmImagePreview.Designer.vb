<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImagePreview
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.picBox = New System.Windows.Forms.PictureBox()
        Me.lblNoImage = New System.Windows.Forms.Label()
        CType(Me.picBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picBox
        '
        Me.picBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picBox.Location = New System.Drawing.Point(0, 0)
        Me.picBox.Margin = New System.Windows.Forms.Padding(0)
        Me.picBox.Name = "picBox"
        Me.picBox.Size = New System.Drawing.Size(104, 86)
        Me.picBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picBox.TabIndex = 0
        Me.picBox.TabStop = False
        '
        'lblNoImage
        '
        Me.lblNoImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNoImage.ForeColor = System.Drawing.Color.White
        Me.lblNoImage.Location = New System.Drawing.Point(0, 0)
        Me.lblNoImage.Margin = New System.Windows.Forms.Padding(0)
        Me.lblNoImage.Name = "lblNoImage"
        Me.lblNoImage.Size = New System.Drawing.Size(104, 86)
        Me.lblNoImage.TabIndex = 1
        Me.lblNoImage.Text = "No image"
        Me.lblNoImage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmImagePreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(104, 86)
        Me.Controls.Add(Me.lblNoImage)
        Me.Controls.Add(Me.picBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MinimumSize = New System.Drawing.Size(80, 80)
        Me.Name = "frmImagePreview"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Image Preview"
        CType(Me.picBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picBox As System.Windows.Forms.PictureBox
    Friend WithEvents lblNoImage As System.Windows.Forms.Label
End Class
