''' <summary>
''' Pairs a display value with a code: ToString returns the value, so formatting the object shows
''' it, and TagCode returns the code.
''' </summary>
Public Class TagExport
    Private mValue As String
    Private mCode As String
    Public Sub New(ByVal value As String, ByVal code As String)
        Me.mValue = value
        Me.mCode = code
    End Sub
    Public Overrides Function ToString() As String
        Return mValue
    End Function
    Public Function TagCode() As String
        Return mCode
    End Function


End Class
