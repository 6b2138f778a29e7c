<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddFormattedName
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblIntro As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddFormattedName))
        Me.lblIntro = New System.Windows.Forms.Label
        Me.prgBar = New System.Windows.Forms.ProgressBar
        Me.btnStart = New System.Windows.Forms.Button
        Me.lstFormat = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.backgroundWorker = New System.ComponentModel.BackgroundWorker
        Me.chkOverwrite = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'lblIntro
        '
        Me.lblIntro.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblIntro.Location = New System.Drawing.Point(0, 0)
        Me.lblIntro.Name = "lblIntro"
        Me.lblIntro.Size = New System.Drawing.Size(382, 24)
        Me.lblIntro.TabIndex = 0
        Me.lblIntro.Text = "Creates the FN property from the other name properties of the contacts."
        Me.lblIntro.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'prgBar
        '
        Me.prgBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.prgBar.Location = New System.Drawing.Point(0, 210)
        Me.prgBar.Name = "prgBar"
        Me.prgBar.Size = New System.Drawing.Size(382, 24)
        Me.prgBar.TabIndex = 4
        '
        'btnStart
        '
        Me.btnStart.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnStart.Location = New System.Drawing.Point(149, 179)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(75, 23)
        Me.btnStart.TabIndex = 6
        Me.btnStart.Text = "OK"
        '
        'lstFormat
        '
        Me.lstFormat.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstFormat.Items.AddRange(New Object() {"<Given name> <Middle name> <Last name>", "<Given name> <Last name>", "<Last name>, <Given name> <Middle name>"})
        Me.lstFormat.Location = New System.Drawing.Point(8, 48)
        Me.lstFormat.Name = "lstFormat"
        Me.lstFormat.Size = New System.Drawing.Size(364, 121)
        Me.lstFormat.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(382, 24)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Choose the format you wish to use."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'backgroundWorker
        '
        Me.backgroundWorker.WorkerReportsProgress = True
        Me.backgroundWorker.WorkerSupportsCancellation = True
        '
        'chkOverwrite
        '
        Me.chkOverwrite.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.chkOverwrite.Location = New System.Drawing.Point(295, 181)
        Me.chkOverwrite.Name = "chkOverwrite"
        Me.chkOverwrite.Size = New System.Drawing.Size(75, 21)
        Me.chkOverwrite.TabIndex = 9
        Me.chkOverwrite.Text = "Overwrite"
        Me.chkOverwrite.UseVisualStyleBackColor = True
        '
        'frmAddFormattedName
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(382, 234)
        Me.Controls.Add(Me.chkOverwrite)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstFormat)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.prgBar)
        Me.Controls.Add(Me.lblIntro)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(398, 273)
        Me.MinimumSize = New System.Drawing.Size(398, 273)
        Me.Name = "frmAddFormattedName"
        Me.Text = "Add Formatted Name"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents prgBar As System.Windows.Forms.ProgressBar
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents lstFormat As System.Windows.Forms.ListBox
    Private WithEvents backgroundWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents chkOverwrite As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
