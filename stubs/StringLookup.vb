' Stand-in for the program's hidden strings (Resources2.StringLookup). It holds none of them and
' decodes nothing: each call gives back the number it was handed, as text.
Namespace Global.Resources2

    Friend Class StringLookup

        Public Shared Function GetString(ByVal id As Integer) As String
            Return id.ToString()
        End Function

        Public Shared Function WIGQq7NGJp(ByVal id As Integer) As String
            Return id.ToString()
        End Function

    End Class

End Namespace
