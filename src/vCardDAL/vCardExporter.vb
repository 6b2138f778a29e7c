' Base for vCard exporters: derived classes supply CreateFile and CloseFile, and ExportItem
' reduces one parsed vCard to protected string fields those classes can read. Most fields keep the
' first matching property in card order. The name instead joins the N components, and the address
' takes all seven ADR components from the first entry that fills any of them.
Imports vCardOrganizer.vCardDAL.vCardStream

Namespace vCardDAL
    Public MustInherit Class vCardExporter
        Protected StructuredName, FormattedName, Telephone, TELHOME, TELCELL, TELPREF,
            TELWORK, EMAIL, ADDRESS_POA, ADDRESS_EA, ADDRESS_STREET,
            ADDRESS_LOCALITY, ADDRESS_REGION, ADDRESS_PC, ADDRESS_LOC,
            URL, NOTE, BDAY As String


        Public MustOverride Sub CreateFile(FileName As String, itemsToCheck As List(Of String))
        Public MustOverride Sub CloseFile()

        Public Overridable Sub ExportItem(ByRef item As vCardStream)
            Dim iitem As vItem
            Dim i As Int32
            ' Streams holding zero or several cards, or one card with a nonzero error, return
            ' before the reset below, so the fields keep whatever the previous call left.
            If item.vCardCollection.Count <> 1 OrElse item.vCardCollection(0).vCardError <> 0 Then

                Return
            End If
            StructuredName = ""
            FormattedName = ""
            Telephone = ""
            TELHOME = ""
            TELCELL = ""
            TELWORK = ""
            TELPREF = ""
            EMAIL = ""
            ADDRESS_POA = ""
            ADDRESS_EA = ""
            ADDRESS_STREET = ""
            ADDRESS_LOCALITY = ""
            ADDRESS_REGION = ""
            ADDRESS_PC = ""
            ADDRESS_LOC = ""
            URL = ""
            NOTE = ""
            BDAY = ""
            For Each iitem In item.vCardCollection(0).vitems
                If iitem.type = Types.N Then
                    Dim s As New System.Text.StringBuilder

                    ' Joins non-empty components with single spaces, so components 'Doe', 'John',
                    ' '' give 'Doe John'. Emptiness is tested on the raw value, while the appended
                    ' text comes from GetValue.
                    For i = 0 To iitem.values.Count - 1
                        If CType(iitem.values(i), String).Length > 0 Then s.Append(IIf(s.Length = 0, "", " ") & iitem.GetValue(i))

                    Next
                    StructuredName = s.ToString
                ElseIf iitem.type = Types.FN Then
                    ' FN is overwritten on each occurrence, so the last FN in the card wins.
                    FormattedName = CType(iitem.Value, String)
                ElseIf iitem.type = Types.TEL Then
                    ' Telephone takes the first TEL of any type. Each typed field keeps the first
                    ' TEL carrying that type in either the older or the vCard 4 form, so one
                    ' WORK;PREF entry fills both fields.
                    If Telephone = "" Then Telephone = CType(iitem.Value, String)
                    If TELWORK = "" AndAlso (iitem.props.IndexOf(TelTypes.WORK) <> -1 Or iitem.props.IndexOf(TelTypesVCard4.WORK) <> -1) Then TELWORK = CType(iitem.Value, String)  'TEL;WORK;VOICE
                    If TELHOME = "" AndAlso (iitem.props.IndexOf(TelTypes.HOME) <> -1 Or iitem.props.IndexOf(TelTypesVCard4.HOME) <> -1) Then TELHOME = CType(iitem.Value, String)
                    If TELCELL = "" AndAlso (iitem.props.IndexOf(TelTypes.CELL) <> -1 Or iitem.props.IndexOf(TelTypesVCard4.CELL) <> -1) Then TELCELL = CType(iitem.Value, String)
                    If TELPREF = "" AndAlso iitem.props.IndexOf(TelTypes.PREF) <> -1 Then TELPREF = CType(iitem.Value, String)
                ElseIf iitem.type = Types.EMAIL Then
                    If EMAIL = "" Then EMAIL = CType(iitem.Value, String)
                ElseIf iitem.type = Types.ADR Then
                    ' The concatenation is empty only while all seven parts are empty, so later
                    ' ADR entries are ignored unless the first one was entirely blank.
                    If ADDRESS_POA & ADDRESS_EA & ADDRESS_STREET & ADDRESS_LOCALITY & ADDRESS_REGION & ADDRESS_PC & ADDRESS_LOC = "" Then
                        ADDRESS_POA = iitem.GetValue(0)
                        ADDRESS_EA = iitem.GetValue(1)
                        ADDRESS_STREET = iitem.GetValue(2)
                        ADDRESS_LOCALITY = iitem.GetValue(3)
                        ADDRESS_REGION = iitem.GetValue(4)
                        ADDRESS_PC = iitem.GetValue(5)
                        ADDRESS_LOC = iitem.GetValue(6)
                    End If

                ElseIf iitem.type = Types.URL Then
                    ' URL, NOTE and BDAY likewise keep only the first value seen.
                    If URL = "" Then URL = CType(iitem.Value, String)

                ElseIf iitem.type = Types.NOTE Then
                    If NOTE = "" Then NOTE = CType(iitem.Value, String)

                ElseIf iitem.type = Types.BDAY Then
                    If BDAY = "" Then BDAY = CType(iitem.Value, String)

                End If
            Next

        End Sub
    End Class
End Namespace
