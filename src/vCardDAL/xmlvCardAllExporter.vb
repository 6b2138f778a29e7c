' Writes contacts straight to an indented XML file as one Contacts root holding a Contact element
' per accepted vCard. CreateFile opens the stream and writes the root start tag. ExportItem is
' called once per vCard stream and appends one Contact. CloseFile ends the root and closes the
' writer. The shared writer field means CreateFile must run first and CloseFile last. Each
' property becomes an element named after its type, with its parameters as attributes and its
' value as text.
Imports System.IO
Imports System.Xml

Namespace vCardDAL
Public Class xmlvCardAllExporter

    Dim FileName As String
    Dim writer As XmlTextWriter

    Sub CreateFile(ByVal FileName As String)
        Me.FileName = FileName
        Dim stream As FileStream
        stream = New FileStream(FileName, FileMode.Create)
        writer = New XmlTextWriter(stream, System.Text.Encoding.Unicode)
        writer.Formatting = Formatting.Indented
        writer.WriteProcessingInstruction("Information", "version='1.0' ")
        writer.WriteProcessingInstruction("Information", "xml version='1.0' encoding='utf-8'? ")
        writer.WriteStartElement("Contacts")
    End Sub

    Overloads Sub ExportItem(ByRef item As vCardStream, Optional ByVal ungroup As Boolean = False)
        ' A stream is written only when it holds exactly one vCard with error code 0; any other
        ' stream is skipped without output.
        If item.vCardCollection.Count = 1 AndAlso item.vCardCollection(0).vCardError = 0 Then
            writer.WriteStartElement("Contact")
            For Each ct As vItem In item.vCardCollection(0).vitems
                ' VERSION, LOGO, PHOTO and AGENT properties are never written.
                If ct.type <> Types.VERSION AndAlso ct.type <> Types.LOGO AndAlso ct.type <> Types.PHOTO AndAlso ct.type <> Types.AGENT Then
                    ' With ungroup set, a property whose single parameter is an enum folds that
                    ' parameter into the element name and gets no attributes; a type X with
                    ' parameter text Y becomes element "X-Y".
                    If ungroup AndAlso ct.props.Count = 1 AndAlso TypeOf (ct.props(0)) Is [Enum] Then
                        writer.WriteStartElement(ct.type.ToString & "-" & ct.props(0).ToString)
                    Else
                        writer.WriteStartElement(ct.type.ToString)
                        ' Names already written on this element, kept so that no element carries
                        ' two attributes with the same name.
                        Dim usedList As New System.Collections.ArrayList
                        For Each prop As Object In ct.props
                            Dim propName As String
                            If TypeOf (prop) Is [Enum] Then
                                ' Enum parameters take their enum type's name as the attribute
                                ' name, with any name ending in VCard2 collapsed to "VCard2";
                                ' non-enum parameters are all named VALUE.
                                propName = prop.GetType.Name
                                If propName.EndsWith("VCard2") Then propName = "VCard2"
                                If TypeOf (prop) Is TelTypesVCard4 Then propName = "TelTypesVCard4"
                            Else
                                propName = "VALUE"
                            End If
                            ' Repeats get the first free numeric suffix starting at 2; three
                            ' non-enum parameters give VALUE, VALUE2 and VALUE3.
                            If usedList.Contains(propName) Then
                                Dim i As Integer = 2
                                While usedList.Contains(propName & i)
                                    i = 1 + i
                                End While
                                propName &= i
                            End If
                            writer.WriteAttributeString(propName, prop.ToString)
                            usedList.Add(propName)
                        Next
                    End If
                    ' Empty components are skipped, and a component's separator is added only when
                    ' text is already present, so nothing leads. With components 2, 3 and 5 set to
                    ' "Main St", "Town" and "12345", the result is "Main St Town 12345".
                    If ct.type = Types.ADR Then
                        ' Special-case ADR, since it has many values, that must be concatenated.
                        Dim ADRstr As String = String.Empty
                        If ct.GetValue(0) <> String.Empty Then ADRstr &= ct.GetValue(0)
                        If ct.GetValue(1) <> String.Empty Then ADRstr &= IIf(String.IsNullOrEmpty(ADRstr), String.Empty, " ") & ct.GetValue(1)
                        If ct.GetValue(2) <> String.Empty Then ADRstr &= IIf(String.IsNullOrEmpty(ADRstr), String.Empty, ", ") & ct.GetValue(2)
                        If ct.GetValue(3) <> String.Empty Then ADRstr &= IIf(String.IsNullOrEmpty(ADRstr), String.Empty, " ") & ct.GetValue(3)
                        If ct.GetValue(4) <> String.Empty Then ADRstr &= IIf(String.IsNullOrEmpty(ADRstr), String.Empty, ",") & ct.GetValue(4)
                        If ct.GetValue(5) <> String.Empty Then ADRstr &= IIf(String.IsNullOrEmpty(ADRstr), String.Empty, " ") & ct.GetValue(5)
                        If ct.GetValue(6) <> String.Empty Then ADRstr &= IIf(String.IsNullOrEmpty(ADRstr), String.Empty, ", ") & ct.GetValue(6)
                        writer.WriteString(ADRstr)
                    ElseIf ct.type = Types.N Then
                        ' Non-empty name components are joined with single spaces, with no leading
                        ' space.
                        Dim NStr As New System.Text.StringBuilder
                        For i As Integer = 0 To ct.values.Count - 1
                            If CType(ct.values(i), String).Length() > 0 Then
                                NStr.Append(IIf(NStr.Length = 0, "", " ") & ct.GetValue(i))
                            End If
                        Next
                        writer.WriteString(NStr.ToString)
                    Else
                        ' All other types write their single value as the element text.
                        writer.WriteString(ct.Value)
                    End If
                    writer.WriteEndElement()
                End If
            Next
            ' Closes the Contact element opened for this vCard.
            writer.WriteEndElement()
        End If
    End Sub

    Sub CloseFile()
        ' Closes the Contacts root opened in CreateFile, so this must run once after every
        ' ExportItem call.
        writer.WriteEndElement()
        writer.Close()
    End Sub
End Class
End Namespace
