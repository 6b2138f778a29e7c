' Shared helpers over Convert's Base64 routines. The Utf8 pair encodes a string's UTF-8 bytes and
' decodes them back to text, so the two round-trip.
Imports vCardOrganizer
Imports System.Text

Namespace Global.Base64Codec

	Friend Class Base64

		Public Shared Function DecodeBase64(ByRef text As String) As Byte()
			Return Convert.FromBase64String(text)
		End Function

		Public Shared Function EncodeBase64(data As Byte()) As String
			Return Convert.ToBase64String(data)
		End Function

		Public Shared Function EncodeBase64Utf8(str As String) As String
			Return Convert.ToBase64String(Encoding.UTF8.GetBytes(str))
		End Function

		Public Shared Function DecodeBase64Utf8(str As String) As String
			' Malformed input throws FormatException from Convert.
			Dim _bytes = Convert.FromBase64String(str)
			Return New String(Encoding.UTF8.GetChars(_bytes))
		End Function
	End Class

End Namespace
