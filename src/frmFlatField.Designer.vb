Partial Class frmFlatField
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblIntro As System.Windows.Forms.Label
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents prgBar As System.Windows.Forms.ProgressBar
    Friend WithEvents cboFlatField As System.Windows.Forms.ComboBox
    Private WithEvents backgroundWorker As System.ComponentModel.BackgroundWorker

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFlatField))
        Me.lblIntro = New System.Windows.Forms.Label
        Me.prgBar = New System.Windows.Forms.ProgressBar
        Me.btnStart = New System.Windows.Forms.Button
        Me.backgroundWorker = New System.ComponentModel.BackgroundWorker
        Me.cboFlatField = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'lblIntro
        '
        Me.lblIntro.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblIntro.Location = New System.Drawing.Point(0, 0)
        Me.lblIntro.Name = "lblIntro"
        Me.lblIntro.Size = New System.Drawing.Size(326, 24)
        Me.lblIntro.TabIndex = 0
        Me.lblIntro.Text = "Please select the property that should be " & _
            "flatten:"
        Me.lblIntro.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'prgBar
        '
        Me.prgBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.prgBar.Location = New System.Drawing.Point(0, 100)
        Me.prgBar.Name = "prgBar"
        Me.prgBar.Size = New System.Drawing.Size(326, 24)
        Me.prgBar.TabIndex = 4
        '
        'btnStart
        '
        Me.btnStart.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnStart.Location = New System.Drawing.Point(113, 69)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(100, 23)
        Me.btnStart.TabIndex = 6
        Me.btnStart.Text = "OK"
        '
        'backgroundWorker
        '
        Me.backgroundWorker.WorkerReportsProgress = True
        Me.backgroundWorker.WorkerSupportsCancellation = True
        '
        'cboFlatField
        '
        Me.cboFlatField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFlatField.FormattingEnabled = True
        Me.cboFlatField.Items.AddRange(New Object() {"CATEGORIES"})
        Me.cboFlatField.Location = New System.Drawing.Point(102, 27)
        Me.cboFlatField.Name = "cboFlatField"
        Me.cboFlatField.Size = New System.Drawing.Size(121, 21)
        Me.cboFlatField.TabIndex = 7
        '
        'frmFlatField
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(326, 124)
        Me.Controls.Add(Me.cboFlatField)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.prgBar)
        Me.Controls.Add(Me.lblIntro)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(342, 163)
        Me.MinimumSize = New System.Drawing.Size(342, 163)
        Me.Name = "frmFlatField"
        Me.Text = "Flat Field Property"
        Me.ResumeLayout(False)

    End Sub
End Class
