Partial Class frmExport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents rdoText As System.Windows.Forms.RadioButton
    Friend WithEvents rdoXml As System.Windows.Forms.RadioButton
    Friend WithEvents rdoXmlAll As System.Windows.Forms.RadioButton
    Friend WithEvents lstFields As System.Windows.Forms.CheckedListBox
    Friend WithEvents chkUngroup As System.Windows.Forms.CheckBox
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.rdoText = New System.Windows.Forms.RadioButton
        Me.rdoXml = New System.Windows.Forms.RadioButton
        Me.rdoXmlAll = New System.Windows.Forms.RadioButton
        Me.lstFields = New System.Windows.Forms.CheckedListBox
        Me.chkUngroup = New System.Windows.Forms.CheckBox
        Me.txtFile = New System.Windows.Forms.TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog
        Me.SuspendLayout()
        '
        'rdoText
        '
        Me.rdoText.Checked = True
        Me.rdoText.Location = New System.Drawing.Point(12, 12)
        Me.rdoText.Name = "rdoText"
        Me.rdoText.Size = New System.Drawing.Size(260, 20)
        Me.rdoText.TabIndex = 0
        Me.rdoText.Text = "Text, chosen fields"
        '
        'rdoXml
        '
        Me.rdoXml.Location = New System.Drawing.Point(12, 34)
        Me.rdoXml.Name = "rdoXml"
        Me.rdoXml.Size = New System.Drawing.Size(260, 20)
        Me.rdoXml.TabIndex = 1
        Me.rdoXml.Text = "XML, chosen fields"
        '
        'rdoXmlAll
        '
        Me.rdoXmlAll.Location = New System.Drawing.Point(12, 56)
        Me.rdoXmlAll.Name = "rdoXmlAll"
        Me.rdoXmlAll.Size = New System.Drawing.Size(260, 20)
        Me.rdoXmlAll.TabIndex = 2
        Me.rdoXmlAll.Text = "XML, all fields"
        '
        'lstFields
        '
        Me.lstFields.CheckOnClick = True
        Me.lstFields.Location = New System.Drawing.Point(12, 82)
        Me.lstFields.Name = "lstFields"
        Me.lstFields.Size = New System.Drawing.Size(260, 184)
        Me.lstFields.TabIndex = 3
        '
        'chkUngroup
        '
        Me.chkUngroup.Enabled = False
        Me.chkUngroup.Location = New System.Drawing.Point(12, 272)
        Me.chkUngroup.Name = "chkUngroup"
        Me.chkUngroup.Size = New System.Drawing.Size(260, 20)
        Me.chkUngroup.TabIndex = 4
        Me.chkUngroup.Text = "Ungroup"
        '
        'txtFile
        '
        Me.txtFile.Location = New System.Drawing.Point(12, 298)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(226, 20)
        Me.txtFile.TabIndex = 5
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(244, 297)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(28, 22)
        Me.btnBrowse.TabIndex = 6
        Me.btnBrowse.Text = "..."
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(116, 330)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(197, 330)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        '
        'frmExport
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(284, 365)
        Me.Controls.Add(Me.rdoText)
        Me.Controls.Add(Me.rdoXml)
        Me.Controls.Add(Me.rdoXmlAll)
        Me.Controls.Add(Me.lstFields)
        Me.Controls.Add(Me.chkUngroup)
        Me.Controls.Add(Me.txtFile)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
