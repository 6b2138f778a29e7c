' Converts between text and quoted-printable form with an encoder, a byte decoder, and a text
' decoder that keeps each decoded byte as one character. Both decoders use the same scan: '='
' starts an escape, spaces or tabs after it are skipped, and '=' before CR is a soft break. A bad
' or truncated escape ends decoding with whatever was already produced.
Imports vCardOrganizer
Imports System.Text

Namespace Global.QuotedPrintableCodec
	Friend Class QuotedPrintable
		''' <summary>
		''' Accepts only uppercase hex digits. Anything else, lowercase included, gives -1, which
		''' the decoders treat as the end of valid data.
		''' </summary>
		Private Shared Function Decode_Hex(c As Char) As Int32
			Select Case c
				Case "0"c
					Return 0
				Case "1"c
					Return 1
				Case "2"c
					Return 2
				Case "3"c
					Return 3
				Case "4"c
					Return 4
				Case "5"c
					Return 5
				Case "6"c
					Return 6
				Case "7"c
					Return 7
				Case "8"c
					Return 8
				Case "9"c
					Return 9
				Case "A"c
					Return 10
				Case "B"c
					Return 11
				Case "C"c
					Return 12
				Case "D"c
					Return 13
				Case "E"c
					Return 14
				Case "F"c
					Return 15
				Case Else
					Return -1
			End Select
		End Function
		Public Shared Function QuotedPrintableEncode(s As String) As String
			Dim c As Int32
			Dim A As Int32
			Dim result = New StringBuilder()
			A = 0
			c = 0
			While c < s.Length
				Dim d = AscW(s(c))
				If (d >= AscW("!"c) And d <= AscW("~"c)) And d <> AscW("="c) Or d = AscW(" "c) Or d = AscW(ControlChars.Tab) Then
					result.Append(s(c))
					A += 1
				Else
					result.Append("="c)
					' Hex gives no leading zero, so code 10 becomes 'A' and is padded to '=0A'.
					Dim k = Hex(d)
					If k.Length = 1 Then result.Append("0"c)
					result.Append(k)
					A += 3
				End If
				c += 1
				' A counts output characters on the current line. For example, 72 plain characters
				' followed by an escape make A 75, so the soft break '=' CRLF comes after the
				' escape.
				If A >= 73 Then
					A = 0
					result.Append("=" & ControlChars.CrLf)
				End If
			End While
			Return result.ToString()
		End Function
		Private Shared Function TRIMLASTBYTE(ByRef buf As Byte(), i As Int32) As Byte()
			' ReDim takes an upper bound, so the array keeps the i decoded bytes.
			ReDim Preserve buf(i - 1)
			' With i = 0 the bound is -1, which leaves an empty array.
			Return buf
		End Function
		Public Shared Function QuotedPrintableDecode(s As String) As Byte()
			' Upper bound s.Length allows s.Length + 1 bytes, and each input character yields at
			' most one byte, so i stays inside the array.
			Dim buf = New Byte(s.Length) {}
			Dim i As Int32
			Dim b0 As Int32, b1 As Int32
			Dim p As Int32
			Dim ch As Char
			i = 0
			p = 0
			While p < s.Length
				ch = s(p)
				If ch = "="c Then
					p += 1
					If p >= s.Length Then
						' out of data to process
						Return TRIMLASTBYTE(buf, i)
					End If
					While s(p) = " "c Or s(p) = vbTab
						p += 1
						If p >= s.Length Then
							Return TRIMLASTBYTE(buf, i)
						End If
					End While

					' soft line removal
					If p < s.Length AndAlso s(p) = ChrW(&HD) Then
						' Skips the CR and the character after it, taken as the LF of the soft
						' break.
						p += 1
						If p < s.Length Then
							Dim c As Char = s(p)
						End If
						p += 1
						Continue While
					End If

					If p >= s.Length Then Return TRIMLASTBYTE(buf, i)
					b0 = Decode_Hex(s(p)) * 16
					' out of data or invalid character
					If b0 < 0 Then Return TRIMLASTBYTE(buf, i)
					p += 1
					If p >= s.Length Then Return TRIMLASTBYTE(buf, i)
					b1 = Decode_Hex(s(p))
					' out of data or invalid character
					If b1 < 0 Then Return TRIMLASTBYTE(buf, i)
					buf(i) = CByte(CInt(b0 + b1))
					i += 1
					p += 1
				Else
					' A character outside an escape keeps only its low eight bits.
					buf(i) = CByte(AscW(ch) And &HFF)
					i += 1
					p += 1
				End If
			End While
			buf = TRIMLASTBYTE(buf, i)
			Return buf
		End Function
		Public Shared Function DecodeQuotedPrintableText(s As String, charset As vCardOrganizer.vCardDAL.CharSet) As String
			Dim result = New StringBuilder()
			Dim b0 As Int32, b1 As Int32
			Dim p As Int32
			Dim ch As Char
			p = 0
			While p < s.Length
				ch = s(p)
				If ch = "="c Then
					p += 1
					If p >= s.Length Then
						' out of data to process
						Return result.ToString()
					End If
					While s(p) = " "c Or s(p) = vbTab
						p += 1
						If p >= s.Length Then
							Return result.ToString()
						End If
					End While
					' soft line removal
					If p < s.Length AndAlso s(p) = ChrW(&HD) Then
						p += 2
						Continue While
					End If

					If p >= s.Length Then Return result.ToString()
					b0 = Decode_Hex(s(p)) * 16
					' out of data or invalid character
					If b0 < 0 Then Return result.ToString()
					p += 1
					If p >= s.Length Then Return result.ToString()
					b1 = Decode_Hex(s(p))
					' out of data or invalid character
					If b1 < 0 Then Return result.ToString()
					' A decoded LF gets a CR in front unless one was just appended, so '=0A' and
					' '=0D=0A' both yield CR LF.
					Dim x = b0 + b1
					If x = AscW(vbLf) Then
						If result.Length > 0 Then
							If result(result.Length - 1) <> ChrW(&HD) Then result.Append(ChrW(&HD))
						Else
							result.Append(ChrW(&HD))
						End If
					End If
					' ChrW keeps the byte as a Latin-1 character, which GetStringValue turns back into
					' the same byte before applying the charset.
					result.Append(ChrW(x))
					p += 1
				Else
					' Raw CR and LF characters in the input are dropped, so line breaks survive
					' only through '=0A' escapes.
					While s(p) = ChrW(&HD) Or s(p) = ChrW(&HA)
						p += 1
						If p >= s.Length Then
							Return result.ToString()
						End If
					End While
					result.Append(s(p))
					p += 1
				End If
			End While
			Return result.ToString()
		End Function
	End Class

End Namespace
