' The about box shows the running assembly's version and takes a registration name and key. If the
' licence check already passes when the form opens, the key and trial controls are hidden and the
' stored registered name is shown read-only. Clicking OK stores the entered pair in Options, runs
' the check again, and clears both values if it fails. Each link label opens its target through
' ProcessStart.
Imports System.Reflection
Imports System.Drawing.Printing
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports System.Web
Imports System.IO.Compression
Imports System.ComponentModel
Imports Licensing
#Region "oldForm"
Partial Public Class frmAbout
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Dim v As Version
        v = Reflection.Assembly.GetExecutingAssembly.GetName.Version
        LabelVersion.Text = "vCard Organizer version " & v.ToString()

        Me.Icon = System.Drawing.SystemIcons.Information

        If LicenseValidator.IsRegistered() Then
            lblKey.Visible = False
            txtKey.Visible = False
            lblTrial.Visible = False
            Me.txtUser.Text = Options.RegisteredTo
            Me.txtUser.ReadOnly = True
        End If
    End Sub

#End Region

   Private Sub btnOK_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' If either field is empty, the dialog closes without touching the stored registration.
        If txtUser.Text <> "" AndAlso txtKey.Text <> "" Then
            Options.RegisteredTo = txtUser.Text
            Options.RegisteredKey = txtKey.Text
            If Not LicenseValidator.IsRegistered() Then
                Options.RegisteredTo = ""
                Options.RegisteredKey = ""
            End If
        End If
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The label's own displayed text serves as the target to open.
        ProcessStart(DirectCast(sender, Control).Text)
    End Sub
    Private Sub lnkMark_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMark.LinkClicked
        ProcessStart("http://www.zaldalio.example")
    End Sub
End Class
#End Region
