' Parses one vCard from a StreamReader into a collection of vItem entries, then offers lookups,
' edits and clean-ups over that collection. The constructor skips ahead to a BEGIN:VCARD line and
' then gathers each property from one or more physical lines: it joins lines until a colon
' appears, follows quoted-printable soft breaks, and collects folded or Base64 continuation lines.
' It passes the text, the colon position, the encoding and the charset to vItem, and stops when
' END:VCARD follows. vCardError records failure, and ToString then returns empty text. The removal
' methods step through vitems with a manual index that only advances when nothing was removed.
Option Explicit On
Imports System.IO
Imports System.Text
Namespace vCardDAL
Public Class vCard
    ''' <summary>
    ''' Space and tab; TrimEnd strips these before testing a quoted-printable line for a trailing
    ''' "=" soft break.
    ''' </summary>
    Shared s() As Char = {" "c, ControlChars.Tab}

    Public vitems As vItemsCollection
    ''' <summary>
    ''' Set to 99 when the stream ends before any BEGIN:VCARD line, and to 1 when reading ends
    ''' inside the card or an exception occurs.
    ''' </summary>
    Public vCardError As Integer
    Public vCardVersion As Integer

    ''' <summary>
    ''' line is ByRef, so on return the caller sees the last line read, normally the END:VCARD line.
    ''' </summary>
    Public Sub New(sr As StreamReader, ByRef line As String)
        vCardError = 0
        Dim found As Integer
        ' Stays 2 here, so parsing uses the plain first-colon search. Only version 4 switches to
        ' the quote-aware search and accepts tab-folded lines.
        vCardVersion = 2

        Try
            vitems = New vItemsCollection

            'az elso sort keresem
            Do
                line = sr.ReadLine
                If line Is Nothing Then
                    vCardError = 99
                    Return
                End If
            Loop Until line.ToUpper.Replace(" ", "").StartsWith("BEGIN:VCARD") Or (line Is Nothing)
            If line Is Nothing Then
                vCardError = 1
                Return
            End If
            line = sr.ReadLine
            ' One empty line directly after BEGIN is skipped.
            If line = String.Empty Then
                line = sr.ReadLine
            Else
                If line Is Nothing Then
                    vCardError = 1
                    Return
                End If
            End If
            ' Each pass builds one property in str. It ends with line already holding the first
            ' line of the next property, which the loop condition then tests for END:VCARD.
            Do
                Dim str As String = line
                If vCardVersion < 4 Then
                    ' Before version 4, the first colon separates name and parameters from the
                    ' value. A line with no colon is joined to the following lines, with their
                    ' leading spaces removed, until a colon appears.
                    found = str.IndexOf(":")
                    If found = -1 Then
                        Do
                            Dim s As String = sr.ReadLine()
                            If s = String.Empty Then
                                s = sr.ReadLine()
                            ElseIf s Is Nothing Then
                                vCardError = 1
                                Return
                            End If

                            str = str & s.TrimStart(" "c)
                            found = str.IndexOf(":")
                        Loop Until found <> -1
                    End If
                Else
                    found = -1
                    ' Colons inside double quotes are skipped by toggling nq at each quote. For
                    ' X;A="b:c":d, found becomes 9, the colon before d.
                    Do While found = -1
                        Dim nq As Boolean = False

                        For i As Integer = 0 To str.Length - 1
                            If nq = False AndAlso
                                (str.Chars(i) = ":") Then
                                found = i
                                Exit For
                            ElseIf str.Chars(i) = """" Then
                                nq = Not (nq)
                            End If
                        Next

                        If found = -1 Then
                            Dim s As String = sr.ReadLine()
                            If s = String.Empty Then
                                s = sr.ReadLine()
                            ElseIf s Is Nothing Then
                                vCardError = 1
                                Return
                            End If

                            ' Only a single leading space is dropped from a version-4 continuation
                            ' line.
                            str = str & IIf(s.StartsWith(" "), s.Substring(1), s)
                        End If
                    Loop

                End If

                Dim itemCharset As CharSet = CharSet.Normal
                ' The charset is read from the parameter part only. Its value runs up to the next
                ' colon, semicolon or found, so "N;CHARSET=UTF-8;ENCODING=X:" yields "UTF-8".
                ' Unlisted names leave CharSet.Normal.
                Dim idx As Integer = str.Substring(0, found).ToUpper.IndexOf("CHARSET=")
                If idx <> -1 Then
                    Dim i1 As Integer = idx + "CHARSET=".Length
                    Dim i2 As Integer = i1

                    While (i2 < found) AndAlso ((str.Chars(i2) <> ":"c) And (str.Chars(i2) <> ";"))
                        i2 = i2 + 1
                    End While
                    Select Case str.Substring(i1, i2 - i1).ToUpperInvariant.ToUpper
                        Case "UTF-8"
                            itemCharset = CharSet.UTF8
                        Case "UTF-7"
                            itemCharset = CharSet.UTF7
                        Case "WINDOWS-1250"
                            itemCharset = CharSet.Windows1250
                    End Select


                End If

                Dim newItem As vItem
                Dim l As Integer

                ' While the most recently read line ends in "=", ignoring trailing spaces and
                ' tabs, the next line is appended after vbNewLine.
                If str.Substring(0, found).ToUpper.IndexOf("ENCODING=QUOTED-PRINTABLE") >= 0 Then
                    While line.TrimEnd(s).EndsWith("="c)
                        line = sr.ReadLine()
                        If line Is Nothing Then
                            vCardError = 1
                            Return
                        Else
                            str = str & vbNewLine & line
                        End If
                    End While
                    ' Reading one line ahead leaves line on the next property, as the other branch
                    ' does.
                    line = sr.ReadLine()
                    If line Is Nothing Then
                        vCardError = 1
                        Return
                    Else
                        newItem = New vItem(str, found, Encoding.QuotedPrintable, itemCharset, Me)
                    End If
                Else
                    ' l marks Base64 and l2 marks 8-bit encoding. Both are taken from the
                    ' parameter part and are used only after all continuation lines are gathered.
                    l = str.Substring(0, found).ToUpper.IndexOf("BASE64")
                    Dim l2 As Integer
                    ' Version-4 PHOTO and LOGO may carry the encoding after the first colon, as
                    ' a data URI does, so the search is widened to everything before the first
                    ' comma of the value.
                    If vCardVersion = 4 AndAlso (str.StartsWith("PHOTO") Or str.StartsWith("LOGO")) Then
                        Dim n As Integer = str.IndexOf(",", found)
                        If n <> -1 Then
                            l = str.Substring(0, n).ToUpper.IndexOf("BASE64")
                        End If
                    End If
                    l2 = str.Substring(0, found).ToUpper.IndexOf("ENCODING=8BIT")

                    line = sr.ReadLine()
                    If line Is Nothing Then
                        vCardError = 1
                        Return
                    Else
                        ' A line starting with a space (or, in version 4, a tab) is a folded
                        ' continuation. For a Base64 item, any line without a colon is taken as
                        ' more encoded data. Each appended line keeps its line break.
                        While ((line <> "") AndAlso
                            ((line.Chars(0) = " ") Or
                            (vCardVersion = 4 AndAlso line.Chars(0) = CChar(vbTab)))) Or
                            ((l <> -1) AndAlso
                            (line.IndexOf(":") = -1))

                            If vCardVersion = 4 AndAlso ((line.Chars(0) = " ") Or line.Chars(0) = CChar(vbTab)) Then
                                str = str & vbNewLine & line
                            Else
                                str = str & vbNewLine & line
                            End If
                            line = sr.ReadLine()
                            If line Is Nothing Then
                                vCardError = 1
                                Return
                            End If
                        End While
                        ' Blank lines after a property are absorbed into it, so line always ends
                        ' on a non-empty line.
                        While line = ""
                            str = str & vbNewLine & line
                            line = sr.ReadLine()
                            If line Is Nothing Then
                                vCardError = 1
                                Return
                            End If
                        End While
                    End If
                    ' Base64 wins when both Base64 and 8-bit encoding are named.
                    If l >= 0 Then
                        newItem = New vItem(str, found, Encoding.Base64, itemCharset, Me)
                    ElseIf l2 >= 0 Then
                        newItem = New vItem(str, found, Encoding.BIT8, itemCharset, Me)
                    Else
                        newItem = New vItem(str, found, Encoding.Normal, itemCharset, Me)
                    End If
                End If
                ' Items are kept in file order, which ToString reproduces.
                vitems.Add(newItem)
            Loop Until line.ToUpper.Replace(" ", "").StartsWith("END:VCARD")

        Catch ex As Exception
            vCardError = 1
        End Try



    End Sub
    ''' <summary>
    ''' The first colon is the split point, so found is -1 when strItem has none. The charset is
    ''' always Normal.
    ''' </summary>
    Public Sub Add(strItem As String, Optional Encoding As Encoding = Encoding.Normal)
        Dim found As Integer = strItem.IndexOf(":")
        Dim newItem As New vItem(strItem, found, Encoding, CharSet.Normal, Me)
        vitems.Add(newItem)
    End Sub
    ''' <summary>
    ''' Writes BEGIN:VCARD, each item's ToString in current order and END:VCARD, each followed by
    ''' vbNewLine. A card with any error code renders as an empty string.
    ''' </summary>
    Public Overrides Function ToString() As String
        If vCardError > 0 Then
            Return ""
        Else
            Dim sb As New System.Text.StringBuilder
            sb.Append("BEGIN:VCARD")
            sb.Append(vbNewLine)

            For Each item As vItem In vitems
                sb.Append(item.ToString)
                sb.Append(vbNewLine)
            Next
            sb.Append("END:VCARD")
            sb.Append(vbNewLine)
            Return sb.ToString
        End If
    End Function

    ''' <summary>
    ''' Returns True at the first item whose own FindText matches; an empty card returns False.
    ''' </summary>
    Public Function FindText(str As String) As Boolean
        For i As Integer = 0 To vitems.Count - 1
            If vitems.Item(i).FindText(str) Then Return True
        Next
        Return False

    End Function


    ''' <summary>
    ''' Returns the first value of the first FN item, or "" when there is none.
    ''' </summary>
    Public Function GetFN() As String
        For i As Integer = 0 To vitems.Count - 1
            If vitems.Item(i).type = Types.FN Then Return CType(vitems(i).values(0), String)

        Next
        Return ""
    End Function

    Public Function GetFNItem() As vItem
        For i As Integer = 0 To vitems.Count - 1
            If vitems.Item(i).type = Types.FN Then Return CType(vitems(i), vItem)

        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Overwrites the first value of an existing FN. Otherwise a new FN is inserted just before the
    ''' first N item, and nothing happens when N is also missing.
    ''' </summary>
    Public Sub AddFN(str As String)
        Dim fn As vItem = GetFNItem()
        If fn Is Nothing Then
            Dim n As vItem = Getitem(Types.N)
            If Not n Is Nothing Then
                ' 2 is the index of the colon in "FN:".
                Dim fnitem As New vItem("FN:" & str, 2, Encoding.Normal, CharSet.Normal, Me)
                vitems.Insert(vitems.IndexOf(n), fnitem)

            End If
        Else
            fn.setvalue(str, 0)
        End If


    End Sub


    ''' <summary>
    ''' Joins the non-empty values of the first N item with single spaces, in stored order. For
    ''' example, values "Doe", "John", "", "" give "Doe John".
    ''' </summary>
    Public Function GetN() As String
        For i As Integer = 0 To vitems.Count - 1
            If vitems.Item(i).type = Types.N Then
                Dim v As vItem = vitems.Item(i)

                Dim sb As New StringBuilder
                For j As Integer = 0 To v.values.Count - 1
                    If CType(v.values(j), String).Length > 0 Then
                        sb.Append(CStr(IIf(sb.Length = 0, "", " ")) & v.GetValue(j))
                    End If
                Next

                Return sb.ToString
            End If
        Next
        Return ""
    End Function

    Public Function Getitem(Types As Types) As vItem
        For i As Integer = 0 To vitems.Count - 1
            If vitems.Item(i).type = Types Then Return vitems(i)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Stamps REV with the current local time, keeping the old value's shape. A value containing
    ''' "T" gets date, T, hour and minute; any other value gets the date only. The literal Z in the
    ''' format is removed again. Returns "" and changes nothing when there is no REV.
    ''' </summary>
    Public Function UpdateREV() As String
        Dim item As vItem = Getitem(Types.REV)
        If item Is Nothing Then
            Return ""
        Else
            Dim nd As Date = Now
            Dim s As String = CType(item.Value, String)

            If s.Contains("T") Then
                s = Format(nd, "yyyyMMddTHHmmZ")
                s = s.Replace("Z", "")
            Else
                s = Format(nd, "yyyyMMdd")
            End If

            item.setvalue(s, 0)
            Return s
        End If
    End Function


    ''' <summary>
    ''' Removes items that are both empty and erasable, always keeping REV, VERSION, N, UID and FN.
    ''' After a removal the index stays put, so the item that shifted into that slot is checked too.
    ''' </summary>
    Public Function EraseEmptyEntries() As Boolean
        Dim i As Long = 0
        Dim DidErase As Boolean = False

        Dim val As vItem

        While i < vitems.Count
            val = CType(vitems.Item(CInt(i)), vItem)
            If val.type <> Types.REV _
                AndAlso
              val.type <> Types.VERSION _
                AndAlso
              val.type <> Types.N _
              AndAlso
              val.type <> Types.UID _
              AndAlso
              val.type <> Types.FN Then
                If val.isEmpty AndAlso val.isErasaable Then
                    vitems.RemoveAt(CInt(i))
                    DidErase = True
                Else
                    i = i + 1
                End If

            Else
                i = i + 1
            End If

        End While
        Return DidErase
    End Function

    ''' <summary>
    ''' Keeps the first UID item and removes every later one; returns whether anything was removed.
    ''' </summary>
    Public Function DeleteDuplicatesUIDs() As Boolean
        Dim i As Long = 0
        Dim DidErase As Boolean = False

        Dim val As vItem
        ' Holds the first UID item found; once set, each later UID is removed.
        Dim LastFN As vItem = Nothing
        While i < vitems.Count
            val = CType(vitems.Item(CInt(i)), vItem)
            If val.type = Types.UID Then
                If LastFN Is Nothing Then
                    LastFN = val
                    i = i + 1
                Else
                    vitems.RemoveAt(CInt(i))
                    DidErase = True
                End If
            Else
                i = i + 1
            End If
        End While
        Return DidErase
    End Function

    ''' <summary>
    ''' For each erasable item, removes the first later item with the same type, value and
    ''' properties. The same item is then checked again, so each of its copies is removed, one per
    ''' pass.
    ''' </summary>
    Public Function DeleteExactDuplicates() As Boolean
        Dim i As Long = 0
        Dim DidErase As Boolean = False
        Dim val As vItem
        Dim val2 As vItem

        While i < vitems.Count
            val = CType(vitems.Item(CInt(i)), vItem)
            If val.isErasaable Then
                Dim wasdeleted As Boolean = False

                For i2 As Integer = CInt(i + 1) To vitems.Count - 1
                    val2 = CType(vitems.Item(i2), vItem)
                    If (val.type = val2.type) _
                        AndAlso equal(val.Value, val2.Value) _
                        AndAlso equal(val2.props, val.props) Then
                        vitems.RemoveAt(i2)
                        DidErase = True
                        wasdeleted = True
                        Exit For
                    End If
                Next
                If Not wasdeleted Then i = i + 1
            Else
                i = i + 1
            End If
        End While
        Return DidErase
    End Function

    ''' <summary>
    ''' Uses the same scheme for TEL items, comparing first values after normalising. Each value is
    ''' trimmed and upper-cased, every T, Z, space, ")" and "-" is removed, and "VIDEOCALL:" becomes
    ''' "CALL:". For example, "(555) 0100" and "(555)-0100" both become "(5550100" and are merged.
    ''' </summary>
    Public Function MergeTelephoneNumbers() As Boolean
        Dim i As Long = 0
        Dim DidErase As Boolean = False
        Dim val As vItem
        Dim val2 As vItem

        While i < vitems.Count
            val = CType(vitems.Item(CInt(i)), vItem)

            If val.isErasaable AndAlso (val.type = Types.TEL) Then
                Dim wasdeleted As Boolean = False

                For i2 As Integer = CInt(i + 1) To vitems.Count - 1
                    val2 = CType(vitems.Item(i2), vItem)
                    If (val.type = val2.type) _
                        AndAlso (val.GetValue(0).Trim.ToUpper.Replace("T", "").Replace(" ", "").Replace("VIDEOCALL:", "CALL:").Replace("Z", "").Replace(")", "").Replace("-", "") = val2.GetValue(0).Trim.ToUpper.Replace("T", "").Replace(" ", "").Replace("VIDEOCALL:", "CALL:").Replace("Z", "").Replace(")", "").Replace("-", "")) _
                        AndAlso equal(val2.props, val.props) Then
                        vitems.RemoveAt(i2)
                        DidErase = True
                        wasdeleted = True
                        Exit For
                    End If
                Next
                If Not wasdeleted Then i = i + 1
            Else
                i = i + 1
            End If

        End While
        Return DidErase
    End Function

    ''' <summary>
    ''' Uses the same scheme for BDAY items, comparing first values after removing any "BDAY:" text
    ''' and trimming.
    ''' </summary>
    Public Function MergeBirthdate() As Boolean

        Dim i As Long = 0
        Dim DidErase As Boolean = False
        Dim val As vItem
        Dim val2 As vItem

        While i < vitems.Count
            val = CType(vitems.Item(CInt(i)), vItem)

            If val.isErasaable AndAlso (val.type = Types.BDAY) Then
                Dim wasdeleted As Boolean = False

                For i2 As Integer = CInt(i + 1) To vitems.Count - 1
                    val2 = CType(vitems.Item(i2), vItem)
                    If (val.type = val2.type) _
                        AndAlso (val.GetValue(0).Replace("BDAY:", "").Trim = val2.GetValue(0).Replace("BDAY:", "").Trim) _
                        AndAlso equal(val2.props, val.props) Then
                        vitems.RemoveAt(i2)
                        DidErase = True
                        wasdeleted = True
                        Exit For
                    End If
                Next
                If Not wasdeleted Then i = i + 1
            Else
                i = i + 1
            End If

        End While
        Return DidErase
    End Function

    ''' <summary>
    ''' Two Nothings are equal, a single Nothing is unequal, and different runtime types are
    ''' unequal. Byte arrays are compared through the ArrayList overload; other values use a
    ''' late-bound "=".
    ''' </summary>
    Private Function equal(a As Object, b As Object) As Object
        If a Is Nothing AndAlso b Is Nothing Then Return True
        If (a Is Nothing AndAlso b IsNot Nothing) Or (a IsNot Nothing AndAlso b Is Nothing) Then Return False
        If a.GetType Is b.GetType Then
            If TypeOf a Is Byte() Then
                Dim a1 As New ArrayList(DirectCast(a, Byte()))
                Dim b1 As New ArrayList(DirectCast(b, Byte()))
                Return equal(a1, b1)
            Else
                Return (a = b)
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Lists of the same count are equal when every element of each list is found somewhere in the
    ''' other, so element order does not matter.
    ''' </summary>
    Private Function equal(a As ArrayList, b As ArrayList) As Object

        If a.Count = b.Count Then
            For i As Integer = 0 To a.Count - 1
                If b.IndexOf(a(i)) = -1 Or a.IndexOf(b(i)) = -1 Then Return False
            Next
        Else
            Return False
        End If
        Return True
    End Function

End Class
End Namespace
