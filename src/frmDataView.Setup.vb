' Shows one vCard from a vCardStream in a form. The constructor sizes the window from Options,
' picks which menu items apply to that card's vCard version, builds the field controls, then
' attaches a new PrintDocument named after the stream's file. The label helpers put captions in
' the left column of pnlClient, and link labels keep their vItem for HandleLinkClicked.
Imports vCardOrganizer.vCardDAL
Imports System.Drawing.Printing

Partial Public Class frmDataView
    Inherits System.Windows.Forms.Form

    Public vCardIndex As Integer = 0
    Private _isModified As Boolean = False
    Private _backColor As Color = Color.FromArgb(255, 255, 91)

    Sub New(vCardStream As vCardStream, Optional vCardIndex As Integer = 0)
        MyBase.New()
        ' Clears myDoc first, so a print document is attached only after CreateFields has run.
        SetPrintDocument(Nothing)
        InitializeComponent()
        _isInitialized = True

        Me.Size = New Size(Options.VcardWindowWidth, Options.VcardWindowHeight)
        Me.vCardStream = vCardStream
        Me.vCardIndex = vCardIndex
        ' Version 4 cards hide the LABEL menu, and only versions above 2 show NICKNAME; a version
        ' 3 card shows both.
        If Me.vCardStream.vCardCollection.Item(vCardIndex).vCardVersion = 4 Then
            mnuLABEL.Visible = False
        Else
            mnuLABEL.Visible = True
        End If
        If Me.vCardStream.vCardCollection.Item(vCardIndex).vCardVersion > 2 Then
            mnuNICKNAME.Visible = True
        Else
            mnuNICKNAME.Visible = False
        End If
        Me.CreateFields()
        SetPrintDocument(New PrintDocument)
        GetPrintDocument().DocumentName = vCardStream.FileInfo.Name
    End Sub

    Private Sub AddLabel(title As String, top As Integer, Optional colorIndex As Integer = 0)
        Dim lblField As New Label
        lblField.Text = title
        lblField.Top = top + 3
        lblField.Left = 3
        ' The caption column ends at ClientLeft, less the 3-pixel left margin.
        lblField.Width = ClientLeft - 3
        lblField.Height = 25
        ' Index 0 keeps the default color, and larger indexes wrap: with 5 colors, index 7 uses
        ' entry 2.
        If colorIndex > 0 Then lblField.ForeColor = _colorPalette(colorIndex Mod _colorPalette.Length)
        pnlClient.Controls.Add(lblField)
    End Sub

    Private Sub AddLinkLabel(title As String, top As Integer, item As vItem)
        Dim lblField As New LinkLabel
        lblField.Text = title
        lblField.Top = top + 3
        lblField.Left = 3
        lblField.Width = ClientLeft - 3
        ' The click handler gets the field's vItem from Tag.
        lblField.Tag = item
        AddHandler lblField.LinkClicked, AddressOf HandleLinkClicked
        pnlClient.Controls.Add(lblField)
    End Sub

    Friend Function GetSaveFileDialog() As SaveFileDialog
        Return savFileDialog
    End Function

    Friend Sub SetSaveFileDialog(ByVal value As SaveFileDialog)
        savFileDialog = value
    End Sub

    Friend Function GetPrintDocument() As PrintDocument
        Return myDoc
    End Function

    Friend Sub SetPrintDocument(ByVal value As PrintDocument)
        myDoc = value
    End Sub
End Class
