''' <summary>
''' Text box that highlights itself while editable and focused, shows a hint on the status bar's
''' first item, and on losing focus writes any user edit into the vCard item held in Tag. GotFocus
''' saves the background before painting it yellow and LostFocus restores it, so the two work as a
''' pair.
''' </summary>
Public Class TextBoxPlus
    Inherits System.Windows.Forms.TextBox

    Private m_EditColor As System.Drawing.Color = Color.FromArgb(255, 255, 91)
    Private m_RestoreColor As System.Drawing.Color

    Public StatusBar As StatusStrip = Nothing
    Public TextOnStatusBar As String = ""
    ''' <summary>
    ''' Chooses which value slot of the item receives the text.
    ''' </summary>
    Public vItemValueIndex As Integer = 0

    Public Event ChangedByUser()

    Private Sub LostTheFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
        If Me.ReadOnly = False Then Me.BackColor = m_RestoreColor
        ' When StatusBar is set it must hold at least one item, since item 0 is written directly.
        If Not StatusBar Is Nothing Then StatusBar.Items.Item(0).Text = ""

        If Me.Modified = True Then
            If Not Me.Tag Is Nothing Then
                CType(Me.Tag, vCardDAL.vItem).setvalue(Me.Text, vItemValueIndex)
            End If
            RaiseChangedByUserEvent()
            ' Resetting Modified means a later focus loss without new edits neither rewrites the
            ' item nor raises ChangedByUser.
            Me.Modified = False
        End If
    End Sub

    Public Sub RaiseChangedByUserEvent()
        RaiseEvent ChangedByUser()
    End Sub

    Private Sub ReceivedTheFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        If Me.ReadOnly = False Then
            m_RestoreColor = Me.BackColor
            Me.BackColor = m_EditColor
        End If
        If Not StatusBar Is Nothing Then StatusBar.Items.Item(0).Text = TextOnStatusBar

    End Sub

End Class
