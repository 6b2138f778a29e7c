<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddPhonePref
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddPhonePref))
        Me.lblIntro = New System.Windows.Forms.Label()
        Me.prgBar = New System.Windows.Forms.ProgressBar()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtAddPrefix = New vCardOrganizer.TextBoxPlus()
        Me.txtNoPrefix = New vCardOrganizer.TextBoxPlus()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.rdoAdd = New System.Windows.Forms.RadioButton()
        Me.rdoRem = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.backgroundWorker = New System.ComponentModel.BackgroundWorker()
        Me.chkSkipUri = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'lblIntro
        '
        Me.lblIntro.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblIntro.Location = New System.Drawing.Point(0, 0)
        Me.lblIntro.Name = ""
        Me.lblIntro.Size = New System.Drawing.Size(344, 24)
        Me.lblIntro.TabIndex = 0
        Me.lblIntro.Text = ""
        Me.lblIntro.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'prgBar
        '
        Me.prgBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.prgBar.Location = New System.Drawing.Point(0, 167)
        Me.prgBar.Name = ""
        Me.prgBar.Size = New System.Drawing.Size(344, 24)
        Me.prgBar.TabIndex = 8
        '
        'btnStart
        '
        Me.btnStart.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnStart.Location = New System.Drawing.Point(139, 137)
        Me.btnStart.Name = ""
        Me.btnStart.Size = New System.Drawing.Size(75, 23)
        Me.btnStart.TabIndex = 7
        Me.btnStart.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 88)
        Me.Label1.Name = ""
        Me.Label1.Size = New System.Drawing.Size(320, 24)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = ""
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtAddPrefix
        '
        Me.txtAddPrefix.Location = New System.Drawing.Point(128, 56)
        Me.txtAddPrefix.Name = ""
        Me.txtAddPrefix.Size = New System.Drawing.Size(96, 20)
        Me.txtAddPrefix.TabIndex = 4
        Me.txtAddPrefix.Text = ""
        '
        'txtNoPrefix
        '
        Me.txtNoPrefix.Location = New System.Drawing.Point(128, 112)
        Me.txtNoPrefix.Name = ""
        Me.txtNoPrefix.Size = New System.Drawing.Size(96, 20)
        Me.txtNoPrefix.TabIndex = 6
        Me.txtNoPrefix.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 56)
        Me.Label2.Name = ""
        Me.Label2.Size = New System.Drawing.Size(104, 24)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = ""
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'rdoAdd
        '
        Me.rdoAdd.Checked = True
        Me.rdoAdd.Location = New System.Drawing.Point(48, 24)
        Me.rdoAdd.Name = ""
        Me.rdoAdd.Size = New System.Drawing.Size(104, 24)
        Me.rdoAdd.TabIndex = 1
        Me.rdoAdd.TabStop = True
        Me.rdoAdd.Text = ""
        '
        'rdoRem
        '
        Me.rdoRem.Location = New System.Drawing.Point(224, 24)
        Me.rdoRem.Name = ""
        Me.rdoRem.Size = New System.Drawing.Size(104, 24)
        Me.rdoRem.TabIndex = 2
        Me.rdoRem.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(232, 56)
        Me.Label3.Name = ""
        Me.Label3.Size = New System.Drawing.Size(80, 24)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = ""
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'backgroundWorker
        '
        Me.backgroundWorker.WorkerReportsProgress = True
        Me.backgroundWorker.WorkerSupportsCancellation = True
        '
        'chkSkipUri
        '
        Me.chkSkipUri.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.chkSkipUri.Location = New System.Drawing.Point(257, 137)
        Me.chkSkipUri.Name = ""
        Me.chkSkipUri.Size = New System.Drawing.Size(75, 21)
        Me.chkSkipUri.TabIndex = 10
        Me.chkSkipUri.Text = ""
        Me.chkSkipUri.UseVisualStyleBackColor = True
        '
        'frmAddPhonePref
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(344, 191)
        Me.Controls.Add(Me.chkSkipUri)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.rdoRem)
        Me.Controls.Add(Me.rdoAdd)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtNoPrefix)
        Me.Controls.Add(Me.txtAddPrefix)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.prgBar)
        Me.Controls.Add(Me.lblIntro)
        Me.Icon = CType(resources.GetObject(""), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(360, 230)
        Me.MinimumSize = New System.Drawing.Size(360, 230)
        Me.Name = ""
        Me.Text = ""
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblIntro As System.Windows.Forms.Label
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents prgBar As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtAddPrefix As vCardOrganizer.TextBoxPlus
    Friend WithEvents txtNoPrefix As vCardOrganizer.TextBoxPlus
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rdoAdd As System.Windows.Forms.RadioButton
    Friend WithEvents rdoRem As System.Windows.Forms.RadioButton
    Private WithEvents backgroundWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents chkSkipUri As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
