' Writes contact data to a tab-separated UTF-8 text file with a German header row. CreateFile must
' run first: it opens the writer, stores the chosen column keys and writes one header cell per
' key. ExportItem then writes one row per accepted stream, walking the same keys in the same order
' and reading values from properties inherited from vCardExporter. CloseFile flushes and closes
' the shared writer.
Namespace vCardDAL
Public Class txtvCardExporter
    Inherits vCardExporter

    ''' <summary>
    ''' Column keys in output order, kept from CreateFile so every data row lines up with the
    ''' header.
    ''' </summary>
    Private Items As Generic.List(Of String)

    Private _writer As IO.StreamWriter

    ''' <summary>
    ''' Cell separator, a tab set in the constructor.
    ''' </summary>
    Private _sep As Char

    Public Sub New()
        MyBase.New()
        Me._sep = ControlChars.Tab
    End Sub

    ''' <summary>
    ''' Needs a prior CreateFile, since _writer stays Nothing until then.
    ''' </summary>
    Public Overrides Sub CloseFile()
        _writer.Flush()
        _writer.Close()
    End Sub

    Public Overrides Sub CreateFile(ByVal FileName As String, ByVal itemsToCheck As Generic.List(Of String))
        ' False overwrites any existing file rather than appending to it.
        _writer = New IO.StreamWriter(FileName, False, System.Text.Encoding.UTF8)
        Items = itemsToCheck
        For Each item As String In itemsToCheck
            Select Case item
                Case "N"
                    _writer.Write("Nachname")
                Case "FN"
                    _writer.Write("Anrede")
                Case "TEL"
                    _writer.Write("Telefon")
                Case "TELWORK"
                    _writer.Write("TelefonGeschaeft")
                Case "TELHOME"
                    _writer.Write("TelefonPrivat")
                Case "TELCELL"
                    _writer.Write("TelefonMobil")
                Case "TELPREF"
                    _writer.Write("TelefonVorzug")
                Case "EMAIL"
                    _writer.Write("Email")
                ' ADDRESS expands to seven columns, so one key can produce several cells.
                Case "ADDRESS"
                    _writer.Write("Adresse-Typ")
                    _writer.Write(Me._sep)
                    _writer.Write("Adresse-Region")
                    _writer.Write(Me._sep)
                    _writer.Write("Strasse")
                    _writer.Write(Me._sep)
                    _writer.Write("Ort")
                    _writer.Write(Me._sep)
                    _writer.Write("Bundesland")
                    _writer.Write(Me._sep)
                    _writer.Write("Postleitzahl")
                    _writer.Write(Me._sep)
                    _writer.Write("Land")
                Case "URL"
                    _writer.Write("URL")
                Case "NOTE"
                    _writer.Write("Hinweis")
                Case "BDAY"
                    _writer.Write("Geburtstag")
            End Select

            ' Adds a separator after every cell except the last, so keys N and EMAIL give
            ' "Nachname", tab, "Email". A key not matched above still gets its separator and so
            ' leaves an empty column.
            If (itemsToCheck.IndexOf(item) <> (itemsToCheck.Count - 1)) Then
                _writer.Write(Me._sep)
            End If

        Next
        _writer.WriteLine()
    End Sub

    Public Overrides Sub ExportItem(ByRef item As vCardStream)
        ' The base handling of the item runs before the inherited properties below are read.
        MyBase.ExportItem(item)
        ' Writes a row only when the stream holds exactly one vCard whose vCardError is 0;
        ' otherwise no line is written at all.
        If (item.vCardCollection.Count = 1 AndAlso item.vCardCollection(0).vCardError = 0) Then
            For Each itm As String In Items
                Select Case itm
                    Case "N"
                        _writer.Write(Me.StructuredName)
                    Case "FN"
                        _writer.Write(Me.FormattedName)
                    Case "TEL"
                        _writer.Write(Me.Telephone)
                    Case "TELWORK"
                        _writer.Write(Me.TELWORK)
                    Case "TELHOME"
                        _writer.Write(Me.TELHOME)
                    Case "TELCELL"
                        _writer.Write(Me.TELCELL)
                    Case "TELPREF"
                        _writer.Write(Me.TELPREF)
                    Case "EMAIL"
                        _writer.Write(Me.EMAIL)
                    ' Writes the seven address values in the same order as the seven address
                    ' header columns.
                    Case "ADDRESS"
                        _writer.Write(Me.ADDRESS_POA)
                        _writer.Write(Me._sep)
                        _writer.Write(Me.ADDRESS_EA)
                        _writer.Write(Me._sep)
                        _writer.Write(Me.ADDRESS_STREET)
                        _writer.Write(Me._sep)
                        _writer.Write(Me.ADDRESS_LOCALITY)
                        _writer.Write(Me._sep)
                        _writer.Write(Me.ADDRESS_REGION)
                        _writer.Write(Me._sep)
                        _writer.Write(Me.ADDRESS_PC)
                        _writer.Write(Me._sep)
                        _writer.Write(Me.ADDRESS_LOC)
                    Case "URL"
                        _writer.Write(Me.URL)
                    Case "NOTE"
                        _writer.Write(Me.NOTE)
                    Case "BDAY"
                        _writer.Write(Me.BDAY)
                End Select
                If (Me.Items.IndexOf(itm) <> (Me.Items.Count - 1)) Then
                    _writer.Write(Me._sep)
                End If
            Next
            ' Ends the row, so each accepted item takes exactly one line.
            _writer.WriteLine()
        End If
    End Sub
End Class
End Namespace
