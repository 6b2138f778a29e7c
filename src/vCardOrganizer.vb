#Region "vCardStructs"

''' <summary>
''' Element of windows form
''' </summary>
''' <remarks>Windows form's element</remarks>
<Serializable()>
Public Structure Element
    ''' <summary>
    ''' Dim in a Structure declares a public field, and an Element is a value type, so assigning
    ''' or passing one copies every field.
    ''' </summary>
    Dim Rectangle As Rectangle
    Dim Alignment As System.Windows.Forms.HorizontalAlignment
    Dim Text As String
    Dim Format As FormatType
    Dim Font As Font
    Dim Color As Color
    Dim TypeElem As ElementType
End Structure
#End Region

#Region "Enums"

''' <summary>
''' State of windows form
''' </summary>
''' <remarks>Windows from's states</remarks>
Public Enum FormState
    ''' <summary>
    ''' Empty is zero, so a FormState that was never assigned reads as Empty.
    ''' </summary>
    Empty
    Browse
    Edit
    NewRecord
    Search
End Enum

''' <summary>
''' Source of data
''' </summary>
''' <remarks>Source of data</remarks>
Public Enum SourceType
    Empty
    XmlFile
    SQLConnection
End Enum

''' <summary>
''' Type of Searh
''' </summary>
''' <remarks>Type of search in XML</remarks>
Public Enum FindType
    First
    ''' <summary>
    ''' Brackets are needed because Next is a keyword.
    ''' </summary>
    [Next]
End Enum

''' <summary>
''' Type of element to draw
''' </summary>
''' <remarks>Type of elemeto to draw on windows form</remarks>
Public Enum ElementType
    Rectangle
    Label
    Field
    Image
End Enum

''' <summary>
''' Type of format
''' </summary>
''' <remarks>Type of data in windows form</remarks>
Public Enum FormatType
    Text
    Bool
    Number
    DateTime
    Decimale
End Enum
#End Region
