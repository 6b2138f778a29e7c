' Represents one content line of a vCard. The constructor splits the raw line at the colon
' position the caller supplies. It identifies the property name, any group prefix and the
' parameters, and decodes the value into values through GetStringValue. setvalue works the other
' way: it stores a new value and rebuilds the raw line through ToStringValue. _strText and
' _ColonPos are the shared state: every decode reads the text after _ColonPos, and each rebuild
' resets both. vCardVersion drives escaping, charset defaults and parameter parsing, and a VERSION
' line also updates the creating vCard so that later lines parse under the new version.
Namespace vCardDAL
Public Class vItem

#Region " Properties "

#Region " Special Properties "

    ''' <summary>
    ''' Holds the full serialized line (group, name, parameters, colon, value); ToString returns it
    ''' unchanged.
    ''' </summary>
    Dim _strText As String
    ''' <summary>
    ''' Index in _strText of the colon that separates the header from the value; it is -1 until a
    ''' line is parsed or built.
    ''' </summary>
    Dim _ColonPos As Integer

    ''' <summary>
    ''' The constructor sets encoding and charset from values the caller has already parsed, so its
    ''' parameter loop skips CHARSET and ENCODING as already handled.
    ''' </summary>
    Public encoding As Encoding
    Public charset As CharSet
    ''' <summary>
    ''' The constructor changes this from a VALUE= parameter, and for version 4 forces URI on PHOTO
    ''' and LOGO lines with Normal encoding.
    ''' </summary>
    Public valuelocation As ValueLocations = ValueLocations.InLine

    Public type As Types
    ''' <summary>
    ''' When group is True, ToStringValue prefixes the name with groupP and a dot. groupP is one
    ''' character below version 3, and the text before the first dot of an X- name from version 3
    ''' on.
    ''' </summary>
    Public group As Boolean
    Public groupP As String
    ''' <summary>
    ''' Starts True; the constructor clears it for VERSION and FN lines, and for N lines unless the
    ''' version is 4.
    ''' </summary>
    Private _IsErasable As Boolean = True

    'the language of the text 
    Public Language As System.Globalization.CultureInfo
    ''' <summary>
    ''' Holds the per-type prefix character, or the property name for X- and unknown lines; in
    ''' version 4 the PREF and ALTID numbers are prefixed to it.
    ''' </summary>
    Public displaylabel As String = ""

    ''' <summary>
    ''' N, ORG and ADR are split at semicolons into several entries, most other types get one entry,
    ''' some get none, and GetByteValue appends decoded bytes.
    ''' </summary>
    Public values As New ArrayList  'All Values
    ''' <summary>
    ''' Mixes enum members produced by AddProps with raw parameter strings; ToStringValue writes the
    ''' two kinds back differently.
    ''' </summary>
    Public props As New ArrayList   'All Properties TYPE=..
    ''' <summary>
    ''' Becomes True when a parameter could not be mapped onto a known enum member, and for X-
    ''' parameters.
    ''' </summary>
    Public propsReadOnly As Boolean = False
    ''' <summary>
    ''' 2 stands for version 2.1. It is raised to 3 or 4 from the creator or from a VERSION line,
    ''' and most branches compare against these three values.
    ''' </summary>
    Public vCardVersion As Integer = 2
    ''' <summary>
    ''' When True, version 3 text without CHARSET is decoded as UTF-8, and UTF-8 is not written back
    ''' as an explicit CHARSET parameter for version 3.
    ''' </summary>
    Public Shared UTF8ByDefaultOnVersion3 As Boolean = True
    ''' <summary>
    ''' In version 4, TYPE= parameters are only mapped on these property types; on any other type
    ''' they are dropped.
    ''' </summary>
    Public Shared ValidV4TypesForTypeProperty As New ArrayList From {Types.FN, Types.NICKNAME, Types.PHOTO, Types.ADR, Types.TEL, Types.EMAIL, Types.LANG, Types.TZ, Types.GEO, Types.TITLE, Types.ROLE, Types.ORG, Types.LOGO, Types.CATEGORIES, Types.NOTE, Types.SOUND, Types.URL}

    ''' <summary>
    ''' _pref and _alt come from version 4 PREF= and ALTID= parameters. A value of 0 means absent,
    ''' so nothing is written for it, and only positive values are added to displaylabel.
    ''' </summary>
    Private _pref As Integer = 0
    Private _alt As Integer = 0

#End Region

#Region " Basic Property (first) "

    ReadOnly Property isErasaable() As Boolean
        Get
            Return _IsErasable
        End Get
    End Property

    ''' <summary>
    '''  Returns the first element contained in values
    ''' </summary>
    Property Value() As Object

        Get
            ' Returns Nothing rather than failing when no value was parsed, as for LOGO, PHOTO,
            ' SOUND, AGENT, X- and unknown lines, which the constructor leaves without values.
            If values.Count > 0 Then
                Return values(0)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As Object)
            'empty code
        End Set
    End Property

    ReadOnly Property isEmpty() As Boolean
        Get
            ' The item counts as non-empty as soon as one entry is a non-empty byte array or a
            ' non-empty string. Nothing entries and zero-length entries are skipped, so an item
            ' with no values is empty.
            For x As Integer = 0 To values.Count - 1
                If values(x) IsNot Nothing Then
                    If TypeOf values(x) Is Byte() Then
                        If CType(values(x), Byte()).Length > 0 Then
                            Return False
                        End If
                    Else
                        If CStr(values(x)).Length > 0 Then
                            Return False
                        End If
                    End If
                End If
            Next
            Return True
        End Get
    End Property

    ''' <summary>
    '''  [ADDEDVER8.1.58]
    ''' </summary>
    Property ValueTelToShow() As Object

        Get
            ' Value must not be Nothing here. For version 4 URI values the scheme is stripped and
            ' semicolons become dashes, so tel:+1-555-0100;ext=12 shows as +1-555-0100-ext=12; in
            ' every other case the text is returned as is.
            Dim mystring As String = Value.ToString

            If vCardVersion = 4 _
            AndAlso valuelocation = ValueLocations.URI _
            AndAlso mystring.StartsWith("tel:") Then
                'remove URL scheme
                mystring = mystring.Substring("tel:".Length).Replace(";", "-")
            End If
            Return mystring
        End Get
        Set(ByVal value As Object)
            'empty code
        End Set
    End Property

#End Region

#Region " Private Procedures "

    ''' <summary>
    ''' Splits str at every semicolon and appends each piece to out, including the text after the
    ''' last semicolon. So a;;b yields a, an empty entry and b, and an empty input yields one empty
    ''' entry.
    ''' </summary>
    Private Sub ParseText(ByVal str As String, ByRef out As ArrayList)
        Dim x As Integer
        Do
            x = str.IndexOf(";")
            If x >= 0 Then
                Dim s As String = str.Substring(0, x)
                ' For versions above 2, \n escapes in the pieces taken before a semicolon become
                ' real line breaks.
                If vCardVersion > 2 Then
                    'remove any ESCAPE chars.
                    s = s.Replace("\n", ControlChars.NewLine)
                End If
                out.Add(s)
                str = str.Substring(x + 1)
            Else
                out.Add(str)
            End If
        Loop While x >= 0

    End Sub

    ''' <summary>
    ''' Returns String.Empty when i is at or past values.Count, so callers can ask for optional
    ''' components such as the later parts of N or ADR.
    ''' </summary>
    Public Function GetValue(Optional ByVal i As Integer = 0) As String
        If i < values.Count Then
            Return values(i)
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Rebuilds the whole line from the fields in a fixed order: the group prefix and name, then
    ''' the CHARSET, ENCODING, ALTID, LANGUAGE, PREF and VALUE parameters, then props, the colon,
    ''' and finally the values, each encoded and joined with semicolons.
    ''' </summary>
    Private Function ToStringValue() As String
        Dim sb As New System.Text.StringBuilder
        ' [ 1078946 ]
        If group Then sb.Append(groupP + ".")
        sb.Append(type.ToString)
        ' X items append their stored label, so an item parsed from X-FOO:bar is written back as
        ' X-FOO.
        If type.ToString = Types.X.ToString Then sb.Append("-" + displaylabel)

        Select Case charset
            Case CharSet.UTF7 : sb.Append(";CHARSET=UTF-7")
            Case CharSet.Windows1250 : sb.Append(";CHARSET=Windows-1250")
            Case CharSet.UTF8
                ' UTF-8 is written as a parameter only below version 4, and for version 3 only
                ' when UTF8ByDefaultOnVersion3 is False. These are the same defaults
                ' GetStringValue applies when reading.
                If (Not UTF8ByDefaultOnVersion3) OrElse vCardVersion <> 3 Then
                    If vCardVersion < 4 Then
                        sb.Append(";CHARSET=UTF-8")
                    End If
                End If
        End Select
        If encoding <> Encoding.Normal Then
            sb.Append(";ENCODING=")
            Select Case encoding
                Case Encoding.Base64 : sb.Append("BASE64")
                Case Encoding.BIT8 : sb.Append("8BIT")
                Case Encoding.QuotedPrintable : sb.Append("QUOTED-PRINTABLE")
            End Select
        End If
        ' ALTID, LANGUAGE and PREF appear only when set; Language.Name supplies the culture tag,
        ' for example en-US.
        If _alt <> 0 Then sb.Append(";ALTID=" & _alt)
        If Language IsNot Nothing Then sb.Append(";LANGUAGE=" + Language.Name)
        If _pref <> 0 Then sb.Append(";PREF=" & _pref)
        If valuelocation = ValueLocations.URL Then
            sb.Append(";VALUE=URL")
        ElseIf valuelocation = ValueLocations.URI Then
            sb.Append(";VALUE=URI")
        End If

        ' String props are written exactly as stored, which may already begin with TYPE=; enum
        ' members are written as TYPE= followed by the member name.
        For Each o As Object In props
            If TypeOf o Is String Then
                sb.Append(";" + o.ToString)
            ElseIf TypeOf o Is System.Enum Then
                sb.Append(";TYPE=" + o.ToString)
            End If
        Next
        ' _ColonPos is updated here so that GetStringValue and GetByteValue read the value part of
        ' the rebuilt line.
        _ColonPos = sb.Length
        sb.Append(":")

        For x As Integer = 0 To values.Count - 1
            If x <> 0 Then sb.Append(";")
            Dim str As String
            Select Case encoding
                Case Encoding.QuotedPrintable
                    'case QuotedPrintable
                    str = values(x)
                    ' Values are kept as decoded text. For these charsets the string is turned
                    ' into the charset's bytes and then re-read as characters through
                    ' vCardStream.Encoding before quoted-printable escaping. This is the reverse
                    ' of the last step of GetStringValue.
                    If charset = CharSet.UTF8 Or charset = CharSet.UTF7 Or charset = CharSet.Windows1250 Then
                        Dim encoderUTF8 As System.Text.Encoding = Nothing
                        If charset = CharSet.UTF8 Then
                            encoderUTF8 = System.Text.Encoding.UTF8
                        End If
                        If charset = CharSet.UTF7 Then
                            encoderUTF8 = System.Text.Encoding.UTF7
                        End If
                        If charset = CharSet.Windows1250 Then
                            encoderUTF8 = System.Text.Encoding.GetEncoding(1250) 'win-1250
                        End If
                        Dim byte_utf8() As Byte = encoderUTF8.GetBytes(str)
                        str = New String(vCardStream.Encoding.GetChars(byte_utf8))
                    End If
                    str = QuotedPrintableCodec.QuotedPrintable.QuotedPrintableEncode(str)
                Case Encoding.Base64
                    'case Base64
                    str = Base64Codec.Base64.EncodeBase64(values(x))
                Case Else
                    'Case 8BIT, NORMAL
                    str = values(x)
                    ' From version 3 on, line breaks are escaped as \n. Version 2.1 relies on
                    ' quoted-printable instead, which setvalue switches on for multiline text.
                    If vCardVersion > 2 Then
                        str = str.Replace(ControlChars.NewLine, "\n")
                    End If

                    If charset = CharSet.UTF8 Or charset = CharSet.UTF7 Or charset = CharSet.Windows1250 Then
                        Dim encoderUTF8 As System.Text.Encoding = Nothing
                        If charset = CharSet.UTF8 Then
                            encoderUTF8 = System.Text.Encoding.UTF8
                        End If
                        If charset = CharSet.UTF7 Then
                            encoderUTF8 = System.Text.Encoding.UTF7
                        End If
                        If charset = CharSet.Windows1250 Then
                            encoderUTF8 = System.Text.Encoding.GetEncoding(1250) 'win-1250
                        End If
                        Dim byte_utf8() As Byte = encoderUTF8.GetBytes(str)
                        str = New String(vCardStream.Encoding.GetChars(byte_utf8))
                    End If
            End Select
            sb.Append(str)
        Next
        Return sb.ToString
    End Function

#End Region

    Public Sub setvalue(ByVal value As Object, Optional ByVal i As Integer = 0)

        ' Pads values with empty strings until index i exists; for example, setvalue(x, 2) on an
        ' empty item gives an empty entry, an empty entry, then x.
        Do While i >= values.Count
            values.Add("")
        Loop
        values.Item(i) = value

        ' Multiline text cannot stay Normal in version 2.1, so its encoding is upgraded to
        ' quoted-printable. PHOTO and LOGO are excluded, and versions 3 and 4 keep Normal because
        ' ToStringValue escapes the breaks.
        If encoding = Encoding.Normal Then
            If type <> Types.PHOTO And type <> Types.LOGO Then
                If CStr(value).IndexOf(ControlChars.NewLine) <> -1 Then
                    If vCardVersion < 3 Then
                        encoding = Encoding.QuotedPrintable
                    End If
                End If
            End If
        End If
        ' The raw text is regenerated after every change, so ToString, GetStringValue and
        ' GetByteValue reflect the new value.
        _strText = ToStringValue()
    End Sub

    ''' <summary>
    ''' Decodes the value part of _strText after _ColonPos according to encoding. If a charset
    ''' applies, it then turns the result back into bytes and decodes them with that charset.
    ''' </summary>
    Public Function GetStringValue() As String
        Dim str As String = ""

        Select Case encoding
            Case Encoding.Normal
                str = _strText.Substring(_ColonPos + 1)
                If vCardVersion = 4 Then
                    ' Version 4 only unescapes commas. Earlier versions remove embedded CR LF
                    ' pairs and unescape semicolons, which means ParseText later splits at those
                    ' semicolons as well.
                    str = str.Replace("\,", ",")
                Else ' [ 1098900 ]
                    str = str.Replace(ControlChars.NewLine, "").Replace("\;", ";")
                End If
                If vCardVersion > 2 Then
                    If type = Types.AGENT Then
                        ' AGENT values replace the literal \r\n sequence first; otherwise the
                        ' later \n replacement would leave a stray \r before the line break.
                        str = str.Replace("\r\n", ControlChars.NewLine)
                    End If
                    str = str.Replace("\n", ControlChars.NewLine)
                End If

            Case Encoding.BIT8
                str = _strText.Substring(_ColonPos + 1).Replace(ControlChars.NewLine, "").Replace("\;", ";")  'vCard 2.1
                If vCardVersion > 2 Then
                    If type = Types.AGENT Then
                        str = str.Replace("\r\n", ControlChars.NewLine)
                    End If
                    str = str.Replace("\n", ControlChars.NewLine)
                End If
            Case Encoding.Base64
                str = Base64Codec.Base64.DecodeBase64Utf8(_strText.Substring(_ColonPos + 1))
            Case Encoding.QuotedPrintable
                str = QuotedPrintableCodec.QuotedPrintable.DecodeQuotedPrintableText(_strText.Substring(_ColonPos + 1), charset)
        End Select
        'CHARSET [RFC 2426]
        If UTF8ByDefaultOnVersion3 AndAlso charset = CharSet.NORMAL AndAlso vCardVersion = 3 Then
            ' The field itself is updated here: version 3 text without CHARSET becomes UTF-8 when
            ' the shared switch is on, and version 4 text always does. ToStringValue then still
            ' writes no CHARSET parameter for these versions.
            charset = CharSet.UTF8
        End If
        If charset = CharSet.NORMAL AndAlso vCardVersion >= 4 Then
            charset = CharSet.UTF8
        End If
        If charset = CharSet.UTF8 Or charset = CharSet.UTF7 Or charset = CharSet.Windows1250 Then
            'decode 
            Dim d As System.Text.Decoder = Nothing
            If charset = CharSet.UTF8 Then d = System.Text.Encoding.UTF8.GetDecoder
            If charset = CharSet.UTF7 Then d = System.Text.Encoding.UTF7.GetDecoder
            If charset = CharSet.Windows1250 Then d = System.Text.Encoding.GetEncoding(1250).GetDecoder
            ' The text is first turned back into bytes through vCardStream.Encoding and then
            ' decoded with the chosen charset's decoder into a buffer sized by GetCharCount.
            Dim b() As Byte = vCardStream.Encoding.GetBytes(str)
            Dim c(d.GetCharCount(b, 0, str.Length) - 1) As Char
            d.GetChars(b, 0, b.Length, c, 0)
            str = New String(c)
        End If
        Return str
    End Function

    ''' <summary>
    ''' Decodes the value part to bytes, using quoted-printable or otherwise Base64. It appends the
    ''' result to values and returns that new last entry, so each call adds one more entry.
    ''' </summary>
    Public Function GetByteValue() As Byte()

        Select Case encoding
            Case Encoding.QuotedPrintable
                Dim str As String = _strText.Substring(_ColonPos + 1).Trim
                values.Add(QuotedPrintableCodec.QuotedPrintable.QuotedPrintableDecode(str))
                Return values(values.Count - 1)
            Case Else
                Dim str As String = _strText.Substring(_ColonPos + 1).Trim
                If vCardVersion = 4 Then
                    ' Version 4 values may carry a header such as a data URI prefix, so everything
                    ' up to and including the first comma is dropped. With no comma, IndexOf gives
                    ' -1 and the whole string is kept.
                    str = str.Substring(str.IndexOf(",") + 1)
                    values.Add(Base64Codec.Base64.DecodeBase64(str))
                Else
                    values.Add(Base64Codec.Base64.DecodeBase64(str))
                End If
                Return values(values.Count - 1)
        End Select

    End Function

#Region " Constructors "

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()
        ' Empty text and _ColonPos -1 mark an item not built from a line; setvalue fills both
        ' through ToStringValue.
        _strText = ""
        _ColonPos = -1
    End Sub

    ''' <returns>Return True if post is ok, false if must show line to user</returns>
    Private Function AddProps(ByVal tv As Type, ByVal tw As Type, ByVal p As String, Optional ByVal onlyifispresent As Boolean = False) As Boolean

        ' Maps a TYPE value onto the members of tv and then tw, adding every match to props, and
        ' returns False when nothing matched. Version 4 strips quotes, matches each
        ' comma-separated name and drops unmatched text. Version 3 also matches each name, and
        ' only if none matched keeps the raw text, prefixed with TYPE= when onlyifispresent is
        ' set. Version 2.1 accepts one name and stops at the first match.
        If vCardVersion = 4 Then
            Dim x As String() = p.Trim(""""c).Split(","c)
            Dim flagFound As Boolean = False
            For Each t As String In [Enum].GetNames(tv)
                For Each xc As String In x
                    If t = xc Then
                        props.Add([Enum].Parse(tv, t))
                        flagFound = True
                    End If
                Next
            Next
            If tw IsNot Nothing Then
                For Each t As String In [Enum].GetNames(tw)
                    For Each xc As String In x
                        If t = xc Then
                            props.Add([Enum].Parse(tw, t))
                            flagFound = True
                        End If
                    Next
                Next
            End If
            Return flagFound
        ElseIf vCardVersion = 3 Then
            Dim x As String() = p.Split(","c)
            Dim flagFound As Boolean = False
            For Each t As String In [Enum].GetNames(tv)
                For Each xc As String In x
                    If t = xc Then
                        props.Add([Enum].Parse(tv, t))
                        flagFound = True
                    End If
                Next
            Next
            If tw IsNot Nothing Then
                For Each t As String In [Enum].GetNames(tw)
                    For Each xc As String In x
                        If t = xc Then
                            props.Add([Enum].Parse(tw, t))
                            flagFound = True
                        End If
                    Next
                Next
            End If
            If flagFound = False Then
                If onlyifispresent Then
                    props.Add("TYPE=" & p)
                Else
                    props.Add(p)
                End If
            End If
            Return flagFound
        Else
            Dim flagFound As Boolean = False
            For Each t As String In [Enum].GetNames(tv)
                If t = p Then
                    props.Add([Enum].Parse(tv, t))
                    Return True
                End If
            Next
            If tw IsNot Nothing Then
                For Each t As String In [Enum].GetNames(tw)
                    If t = p Then
                        props.Add([Enum].Parse(tw, t))
                        Return True
                    End If
                Next
            End If
            If onlyifispresent Then
                props.Add("TYPE=" & p)
            Else
                props.Add(p)
            End If
            Return flagFound
        End If
    End Function

    Private Function AddProps(ByVal t As Type, ByVal p As String, Optional ByVal onlyifispresent As Boolean = False) As Boolean
        ' Overload for parameters that map onto a single enum type.
        Return AddProps(t, Nothing, p, onlyifispresent)
    End Function

#End Region

    ''' <summary>
    ''' Parses one content line. strItem is the whole line and colon is the zero-based index of its
    ''' separating colon. enc and charset arrive already parsed, and Creator supplies the vCard
    ''' version and may have it updated.
    ''' </summary>
    Public Sub New(ByVal strItem As String, _
                                    ByVal colon As Integer, _
                                    ByVal enc As Encoding, _
                                    ByVal charset As CharSet, _
                                    ByVal Creator As vCard)

        _strText = strItem
        _ColonPos = colon
        Me.charset = charset
        Me.encoding = enc
        Me.vCardVersion = Creator.vCardVersion

        ' Mid is one-based, so Mid(strItem, 1, colon) is exactly the header before the colon. It
        ' is upper-cased so that it compares against names such as VERSION or TEL.
        Dim strType As String = Mid(strItem, 1, colon).Trim.ToUpper

        ' Below version 3 a one-character group is recognised; for example, A.TEL;HOME gives
        ' groupP A and leaves TEL;HOME.
        If strType.Length > 2 Then
            If strType(1) = "." Then
                If vCardVersion < 3 Then
                    group = True
                    groupP = strType(0)
                    strType = strType.Substring(2)
                End If
            End If
        End If

        ' From version 3 on, groups are only recognised on X- names and are split at the first
        ' dot; for example, X-ABC.TEL gives groupP X-ABC and leaves TEL.
        If vCardVersion >= 3 AndAlso strType.StartsWith("X-") AndAlso strType.IndexOf(".") > 0 Then
            group = True
            groupP = strType.Substring(0, strType.IndexOf("."))
            strType = strType.Substring(strType.IndexOf(".") + 1)
        End If

        ' Names are matched by prefix in this order. NICKNAME and NOTE are tested before N, which
        ' would otherwise capture them.
        If strType.StartsWith(Types.VERSION.ToString) Then
            type = Types.VERSION
            _IsErasable = False
            strType = strType.Substring(Types.VERSION.ToString.Length)
            ' The version value is read raw rather than decoded. 3.x or 4.x updates both this item
            ' and the creator so that later lines follow the new rules; any other value leaves
            ' version 2.
            values.Add(strItem.Substring(colon + 1).Trim)
            If CStr(values(0)).StartsWith("3.") Then
                Creator.vCardVersion = 3
                vCardVersion = Creator.vCardVersion
            ElseIf CStr(values(0)).StartsWith("4.") Then
                Creator.vCardVersion = 4
                vCardVersion = Creator.vCardVersion
            End If
            _IsErasable = False
        ElseIf strType.StartsWith(Types.NICKNAME.ToString) Then
            type = Types.NICKNAME
            strType = strType.Substring(Types.NICKNAME.ToString.Length)
            displaylabel = ChrW(186) 'nickname
            values.Add(GetStringValue())
        ElseIf strType.StartsWith(Types.NOTE.ToString) Then
            type = Types.NOTE
            strType = strType.Substring(Types.NOTE.ToString.Length)
            displaylabel = ChrW(205) ' Note
            values.Add(GetStringValue())
        ElseIf strType.StartsWith(Types.N.ToString) Then
            type = Types.N
            strType = strType.Substring(Types.N.ToString.Length)
            _IsErasable = (vCardVersion = 4)
            displaylabel = ChrW(186) 'title
            ' N, like ORG and ADR below, is split into its semicolon-separated components.
            ParseText(GetStringValue(), values)
        ElseIf strType.StartsWith(Types.FN.ToString) Then
            type = Types.FN
            strType = strType.Substring(Types.FN.ToString.Length)
            _IsErasable = False
            displaylabel = ChrW(186) 'title
            values.Add(GetStringValue())
        ElseIf strType.StartsWith(Types.LOGO.ToString) Then
            type = Types.LOGO
            strType = strType.Substring(Types.LOGO.ToString.Length)
            ' LOGO, PHOTO and SOUND leave values empty; their data stays in the raw text, where
            ' GetByteValue can decode it.
            displaylabel = ChrW(186) 'title
        ElseIf strType.StartsWith(Types.PHOTO.ToString) Then
            type = Types.PHOTO
            strType = strType.Substring(Types.PHOTO.ToString.Length)
            displaylabel = ChrW(186)  'title
        ElseIf strType.StartsWith(Types.LABEL.ToString) Then
            type = Types.LABEL
            strType = strType.Substring(Types.LABEL.ToString.Length)
            displaylabel = ChrW(186)
            values.Add(GetStringValue())
        ElseIf strType.StartsWith(Types.TITLE.ToString) Then
            type = Types.TITLE
            strType = strType.Substring(Types.TITLE.ToString.Length)
            displaylabel = ChrW(186)  'Title
            values.Add(GetStringValue())
        ElseIf strType.StartsWith(Types.CATEGORIES.ToString) Then
            type = Types.CATEGORIES
            strType = strType.Substring(Types.CATEGORIES.ToString.Length)
            displaylabel = ChrW(186)  'Categories
            values.Add(GetStringValue())
        ElseIf strType.StartsWith(Types.SOUND.ToString) Then
            'NOT STANDARD
            type = Types.SOUND
            strType = strType.Substring(Types.SOUND.ToString.Length)
            displaylabel = ChrW(186)  'Sound
        ElseIf strType.StartsWith(Types.TEL.ToString) Then
            type = Types.TEL
            strType = strType.Substring(Types.TEL.ToString.Length)
            displaylabel = ChrW(9742) ' Tel
            values.Add(GetStringValue())
        ElseIf strType.StartsWith(Types.EMAIL.ToString) Then
            type = Types.EMAIL
            strType = strType.Substring(Types.EMAIL.ToString.Length)
            displaylabel = ChrW(64)  'email
            values.Add(GetStringValue())
        ElseIf strType.StartsWith(Types.TZ.ToString) Then
            type = Types.TZ
            strType = strType.Substring(Types.TZ.ToString.Length)
            displaylabel = ChrW(9716)
            values.Add(GetStringValue())
        ElseIf strType.StartsWith(Types.GEO.ToString) Then
            type = Types.GEO
            strType = strType.Substring(Types.GEO.ToString.Length)
            displaylabel = ChrW(9737)
            values.Add(GetStringValue())
        ElseIf strType.StartsWith(Types.URL.ToString) Then
            type = Types.URL
            strType = strType.Substring(Types.URL.ToString.Length)
            displaylabel = ChrW(9741)
            values.Add(GetStringValue())
        ElseIf strType.StartsWith("BDAY") Then
            type = Types.BDAY
            strType = strType.Substring("BDAY".Length)
            displaylabel = ChrW(186) 'ornament
            values.Add(GetStringValue())
        ElseIf strType.StartsWith("ANNIVERSARY") AndAlso vCardVersion = 4 Then
            type = Types.ANNIVERSARY
            strType = strType.Substring("ANNIVERSARY".Length)
            displaylabel = ChrW(186) 'ornament
            values.Add(GetStringValue())
        ElseIf strType.StartsWith("GENDER") AndAlso vCardVersion = 4 Then
            type = Types.GENDER
            strType = strType.Substring("GENDER".Length)
            displaylabel = ChrW(186) 'ornament
            values.Add(GetStringValue())
        ElseIf strType.StartsWith("KIND") AndAlso vCardVersion = 4 Then
            type = Types.KIND
            strType = strType.Substring("KIND".Length)
            displaylabel = ChrW(186) 'ornament
            values.Add(GetStringValue())
        ElseIf strType.StartsWith("LANG") AndAlso vCardVersion = 4 Then
            type = Types.LANG
            strType = strType.Substring("LANG".Length)
            displaylabel = ChrW(186) 'ornament
            values.Add(GetStringValue())
        ElseIf strType.StartsWith(Types.ROLE.ToString) Then
            type = Types.ROLE
            strType = strType.Substring(Types.ROLE.ToString.Length)
            displaylabel = ChrW(186)  'ROLE
            values.Add(GetStringValue())
        ElseIf strType.StartsWith(Types.REV.ToString) Then
            type = Types.REV
            strType = strType.Substring(Types.REV.ToString.Length)
            values.Add(GetStringValue())
        ElseIf strType.StartsWith(Types.UID.ToString) Then
            type = Types.UID
            strType = strType.Substring(Types.UID.ToString.Length)
            displaylabel = ChrW(186)  'UID
            values.Add(GetStringValue())
        ElseIf strType.StartsWith(Types.KEY.ToString) Then
            type = Types.KEY
            strType = strType.Substring(Types.KEY.ToString.Length)
            displaylabel = ChrW(186)  'KEY
            values.Add(GetStringValue())
        ElseIf strType.StartsWith(Types.MAILER.ToString) Then
            type = Types.MAILER
            strType = strType.Substring(Types.MAILER.ToString.Length)
            displaylabel = ChrW(9993)  'MAILER
            values.Add(GetStringValue())
        ElseIf strType.StartsWith(Types.AGENT.ToString) Then
            type = Types.AGENT
            strType = strType.Substring(Types.AGENT.ToString.Length)
            'nothing to do
        ElseIf strType.StartsWith(Types.ORG.ToString) Then
            type = Types.ORG
            strType = strType.Substring(Types.ORG.ToString.Length)
            displaylabel = ChrW(186)  'org
            ParseText(GetStringValue(), values)
        ElseIf strType.StartsWith("ADR") Then
            type = Types.ADR
            strType = strType.Substring("ADR".Length)
            displaylabel = ChrW(186)  'adr
            ParseText(GetStringValue(), values)
        ElseIf strType.StartsWith("X-") Then
            type = Types.X
            ' The X- name is taken again from the original header, which is not upper-cased, so
            ' the label and any parameters after the first semicolon keep their original case.
            strType = Mid(strItem, 1, colon).Trim
            strType = strType.Substring("X-".Length)
            Dim v As Integer = strType.IndexOf(";")
            If v >= 0 Then
                displaylabel = strType.Substring(0, v)
                strType = strType.Substring(v + 1)
            Else
                'NO PROPERTIES, THERE IS ONLY THE VALUE
                displaylabel = strType
                strType = ""
            End If
        Else
            ' Unknown names keep their text up to the first semicolon as displaylabel, and the
            ' rest is parsed as parameters.
            strType = strType.Replace("\n", "")
            Dim v As Integer = strType.IndexOf(";")
            If v >= 0 Then
                displaylabel = strType.Substring(0, v)
                strType = strType.Substring(v + 1)
            Else
                displaylabel = strType
            End If
            type = Types.UNKNOW
        End If

        strType = strType.Replace("\n", "")

        Dim strprop As String
        ' Walks the parameters one semicolon-separated piece at a time, skipping a leading
        ' semicolon, so ;TYPE=HOME;PREF=1 yields TYPE=HOME and then PREF=1.
        Do While strType.Length > 0
            If strType.StartsWith(";") Then strType = strType.Substring(1)
            Dim vT As Integer = strType.IndexOf(";")
            If vT >= 0 Then
                strprop = strType.Substring(0, vT)
                strType = strType.Substring(vT + 1)
            Else
                strprop = strType
                strType = ""
            End If

            'SPECIAL PROPERTIES

            If strprop.StartsWith("CHARSET") Then
                'CONTAINED
            ElseIf strprop.StartsWith("ENCODING") Then
                'CONTAINED
            ElseIf strprop.StartsWith("LANGUAGE=") Then
                strprop = strprop.Substring("LANGUAGE=".Length)
                Dim temp As String = strprop
                ' NONE maps to en-US. A culture name the framework rejects leaves Language
                ' unchanged instead of failing the parse.
                If temp = "NONE" Then temp = "en-US"
                Try
                    Language = New System.Globalization.CultureInfo(temp)
                Catch ex As Exception
                End Try
            ElseIf strprop.StartsWith("PREF=") AndAlso vCardVersion = 4 Then
                strprop = strprop.Substring("PREF=".Length)
                ' On invalid text TryParse sets the field to 0, which counts as absent.
                Integer.TryParse(strprop, _pref)
            ElseIf strprop.StartsWith("ALTID=") AndAlso vCardVersion = 4 Then
                strprop = strprop.Substring("ALTID=".Length)
                Integer.TryParse(strprop, _alt)
            ElseIf strprop.StartsWith("VALUE=") Then
                strprop = strprop.Substring("VALUE=".Length)
                'vCard4
                If vCardVersion = 4 AndAlso strprop.StartsWith("URI") Then
                    valuelocation = ValueLocations.URI
                ElseIf strprop.StartsWith("URL") Then
                    valuelocation = ValueLocations.URL
                End If
            ElseIf strprop.StartsWith("TYPE=") Then
                strprop = strprop.Substring(5)

                ' Version 4 maps TYPE only on the types in ValidV4TypesForTypeProperty, using the
                ' TEL-specific enum for TEL. Earlier versions pick the enum by property type, and
                ' any other type ignores TYPE except X, which keeps the parameter text as given.
                If vCardVersion = 4 Then
                    If ValidV4TypesForTypeProperty.Contains(type) Then
                        If type = Types.TEL Then
                            If Not AddProps(GetType(TelTypesVCard4), strprop, True) Then propsReadOnly = True
                        Else
                            If Not AddProps(GetType(TypesVCard4), strprop, True) Then propsReadOnly = True
                        End If
                    End If
                Else
                    If type = Types.ADR Or type = Types.LABEL Then
                        If Not AddProps(GetType(AdrTypes), strprop, True) Then propsReadOnly = True
                    ElseIf type = Types.PHOTO Or type = Types.LOGO Then
                        If Not AddProps(GetType(PhotoTypes), strprop, True) Then propsReadOnly = True
                    ElseIf type = Types.TEL Then
                        If Not AddProps(GetType(TelTypes), strprop, True) Then propsReadOnly = True
                    ElseIf type = Types.EMAIL Then
                        If Not AddProps(GetType(EmailTypes), GetType(EmailSubTypes), strprop, True) Then propsReadOnly = True
                    ElseIf type = Types.KEY Then
                        If Not AddProps(GetType(KeyTypes), strprop, True) Then propsReadOnly = True
                    ElseIf type = Types.SOUND Then
                        If Not AddProps(GetType(SoundTypes), strprop, True) Then propsReadOnly = True
                    ElseIf type = Types.X Then
                        props.Add("TYPE=" & strprop)
                        propsReadOnly = True
                    End If
                End If
            Else
                ' Bare parameters, such as ;HOME, go through the same enum mapping without the
                ' TYPE= prefix. X- parameters are stored verbatim, and other property types keep
                ' the raw text.
                If strprop.StartsWith("X-") Then 'type
                    props.Add(strprop)
                    propsReadOnly = True
                ElseIf type = Types.ADR Or type = Types.LABEL Then
                    If Not AddProps(GetType(AdrTypes), strprop, False) Then propsReadOnly = True
                ElseIf type = Types.PHOTO Or type = Types.LOGO Then
                    If Not AddProps(GetType(PhotoTypes), strprop, False) Then propsReadOnly = True
                ElseIf type = Types.TEL Then
                    If Not AddProps(GetType(TelTypes), strprop, False) Then propsReadOnly = True
                ElseIf type = Types.EMAIL Then
                    If Not AddProps(GetType(EmailTypes), GetType(EmailSubTypes), strprop, False) Then propsReadOnly = True
                ElseIf type = Types.KEY Then
                    If Not AddProps(GetType(KeyTypes), strprop, False) Then propsReadOnly = True
                ElseIf type = Types.SOUND Then
                    If Not AddProps(GetType(SoundTypes), strprop, False) Then propsReadOnly = True
                Else
                    props.Add(strprop)
                End If
            End If
        Loop

        If vCardVersion = 4 Then
            ' Version 4 PHOTO and LOGO lines without an encoding are treated as URIs.
            If type = Types.PHOTO Or type = Types.LOGO Then
                If encoding = Encoding.Normal Then
                    valuelocation = ValueLocations.URI
                End If
            End If

            ' ALTID is prefixed first and PREF second, so PREF ends up outermost. For example,
            ' PREF=1 and ALTID=2 on label L give 1, ChrW(186), ChrW(186), 2, ChrW(186), L.
            If _alt > 0 Then displaylabel = String.Concat(ChrW(186), CStr(_alt), ChrW(186), displaylabel)
            If _pref > 0 Then displaylabel = String.Concat(CStr(_pref), ChrW(186), displaylabel)
        End If
    End Sub

#End Region

    Public Function FindText(ByVal str As String) As Boolean
        ' Searches only text-bearing property types and compares each string value, upper-cased,
        ' against str. So str must already be upper case to match, and byte arrays never match.
        Select Case type
            Case Types.FN, Types.N, Types.LABEL, Types.TITLE, _
            Types.TEL, Types.EMAIL, Types.NOTE, Types.URL, _
            Types.BDAY, Types.ROLE, Types.NICKNAME, Types.ORG, _
            Types.CATEGORIES, Types.SORT_STRING, Types.ADR
                For x As Integer = 0 To values.Count - 1
                    If TypeOf values(x) Is String Then
                        If CStr(values(x)).ToUpper.IndexOf(str) <> -1 Then Return True
                    End If
                Next
        End Select
        Return False
    End Function

    Public Overrides Function ToString() As String
        ' Returns the raw line as parsed or as last rebuilt by setvalue, not a freshly formatted
        ' one.
        Return _strText
    End Function
End Class
End Namespace
