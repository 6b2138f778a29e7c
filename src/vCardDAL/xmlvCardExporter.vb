' Gathers selected contact fields into an in-memory DataTable and writes the whole table as XML
' only when CloseFile runs. CreateFile stores the file name and the list of field codes and adds
' one column per recognised code; ADDRESS expands into seven columns. ExportItem runs the base
' class handling, then turns each accepted vCard into one row using the inherited field
' properties. CloseFile then creates the file and serialises the table. Codes not recognised get
' no column and are also ignored when rows are filled.
Imports System.IO
Imports System.Xml
Namespace vCardDAL
Public Class xmlvCardExporter
    Inherits vCardExporter

    ''' <summary>
    ''' Field codes given to CreateFile; ExportItem walks the same list, so it fills exactly the
    ''' columns that were created.
    ''' </summary>
    Dim itemsToCheck As List(Of String)

#Region "settings"

    Protected FileName As String

#End Region

    Protected ExportTable As DataTable

    Public Overrides Sub CloseFile()
        Dim stream As FileStream
        ' FileMode.Create replaces any existing file, and nothing is written to disk before this
        ' point.
        stream = New FileStream(FileName, FileMode.Create)
        Dim writer As XmlTextWriter = _
            New XmlTextWriter(stream, System.Text.Encoding.Unicode)
        writer.WriteProcessingInstruction("Information", "version='1.0' ")
        writer.WriteProcessingInstruction("Information", "xml version='1.0' encoding='utf-8'? ")

        ' Each row is serialised as an element named after the table, with one child per column
        ' that holds a value.
        ExportTable.WriteXml(writer)
        writer.Close()
    End Sub

    Public Overrides Sub CreateFile(ByVal FileName As String, _
            ByVal itemsToCheck As List(Of String))
        Me.FileName = FileName
        ' The table name "Contact" becomes the element name of every row when the table is
        ' written.
        ExportTable = New DataTable("Contact")
        Me.itemsToCheck = itemsToCheck
        For Each ct As String In itemsToCheck
            Select Case ct
                Case "N"
                    ExportTable.Columns.Add("N")
                Case "FN"
                    ExportTable.Columns.Add("FN")
                Case "TEL"
                    ExportTable.Columns.Add("TEL")
                Case "TELWORK"
                    ExportTable.Columns.Add("TELWORK")
                Case "TELHOME"
                    ExportTable.Columns.Add("TELHOME")
                Case "TELCELL"
                    ExportTable.Columns.Add("TELCELL")
                Case "TELPREF"
                    ExportTable.Columns.Add("TELPREF")
                Case "EMAIL"
                    ExportTable.Columns.Add("EMAIL")
                ' One address code maps to seven columns, each filled from the matching ADDRESS
                ' property in ExportItem.
                Case "ADDRESS"
                    ExportTable.Columns.Add("ADDRESS_POA")
                    ExportTable.Columns.Add("ADDRESS_EA")
                    ExportTable.Columns.Add("ADDRESS_STREET")
                    ExportTable.Columns.Add("ADDRESS_LOCALITY")
                    ExportTable.Columns.Add("ADDRESS_REGION")
                    ExportTable.Columns.Add("ADDRESS_PC")
                    ExportTable.Columns.Add("ADDRESS_LOC")
                Case "URL"
                    ExportTable.Columns.Add("URL")
                Case "NOTE"
                    ExportTable.Columns.Add("NOTE")
                Case "BDAY"
                    ExportTable.Columns.Add("BDAY")
            End Select
        Next
    End Sub

    Public Overrides Sub ExportItem(ByRef item As vCardStream)
        ' Called first, so the inherited properties read below are read only after the base class
        ' has handled this item; the base call runs even for items rejected next.
        MyBase.ExportItem(item)
        ' Only a stream with exactly one error-free vCard produces a row.
        If item.vCardCollection.Count = 1 AndAlso _
            item.vCardCollection(0).vCardError = 0 Then
            ' Columns for codes outside the selection stay unset in the new row.
            Dim row As DataRow = ExportTable.NewRow
            For Each ct As String In itemsToCheck
                Select Case ct
                    Case "N"
                        row("N") = Me.StructuredName
                    Case "FN"
                        row("FN") = Me.FormattedName
                    Case "TEL"
                        row("TEL") = Me.Telephone
                    Case "TELWORK"
                        row("TELWORK") = Me.TELWORK
                    Case "TELHOME"
                        row("TELHOME") = Me.TELHOME
                    Case "TELCELL"
                        row("TELCELL") = Me.TELCELL
                    Case "TELPREF"
                        row("TELPREF") = Me.TELPREF
                    Case "EMAIL"
                        row("EMAIL") = Me.EMAIL
                    Case "ADDRESS"
                        row("ADDRESS_POA") = Me.ADDRESS_POA
                        row("ADDRESS_EA") = Me.ADDRESS_EA
                        row("ADDRESS_STREET") = Me.ADDRESS_STREET
                        row("ADDRESS_LOCALITY") = Me.ADDRESS_LOCALITY
                        row("ADDRESS_REGION") = Me.ADDRESS_REGION
                        row("ADDRESS_PC") = Me.ADDRESS_PC
                        row("ADDRESS_LOC") = Me.ADDRESS_LOC
                    Case "URL"
                        row("URL") = Me.URL
                    Case "NOTE"
                        row("NOTE") = Me.NOTE
                    Case "BDAY"
                        row("BDAY") = Me.BDAY
                End Select
            Next
            ' The row is kept in memory until CloseFile writes the table.
            ExportTable.Rows.Add(row)
        End If
    End Sub

End Class
End Namespace
