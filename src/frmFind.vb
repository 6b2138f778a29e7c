''' <summary>
''' Search dialog that raises Find with an EventFind holding the entered text and whether to search
''' from the start or continue from the last match.
''' </summary>
Public Class frmFind

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Event Find(ByVal sender As Object, ByVal e As EventFind)

    ''' <summary>
    ''' Cancelling the close and hiding instead keeps this form instance alive, so its text is still
    ''' there when it is shown again.
    ''' </summary>
    Private Sub Form_closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        e.Cancel = True
        Me.Hide()
    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        ' Empty text raises no event, so listeners never get a blank search.
        If txtFindText.Text <> "" Then
            RaiseEvent Find(Me, New EventFind(FindType.First, txtFindText.Text))
        End If

    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If txtFindText.Text <> "" Then
            RaiseEvent Find(Me, New EventFind(FindType.Next, txtFindText.Text))
        End If
    End Sub


End Class


''' <summary>
''' Event data for Find, passed as public fields set once in the constructor.
''' </summary>
Public Class EventFind
    Inherits System.EventArgs
    Public FindType As vCardOrganizer.FindType
    Public Text As String

    Public Sub New(ByVal FindType As vCardOrganizer.FindType, ByVal Text As String)
        Me.FindType = FindType
        Me.Text = Text
    End Sub
End Class
