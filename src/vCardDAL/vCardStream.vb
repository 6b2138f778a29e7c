' Reads a vCard file into a typed list of vCard objects and writes it back with one shared latin1
' encoding. The constructor parses the file when it exists; otherwise it sets StreamError to 2,
' which makes ToString return empty text. Parse hands one reader and a tag variable to each new
' vCard, and it loops until that tag comes back Nothing. Every save path overwrites its target
' with the concatenated text of each card. The collection accepts only objects whose runtime type
' is exactly vCard.
Namespace vCardDAL
''' --------------------------------------------------------------------------------
''' <summary>
'''   Highest level vCardStream Class
''' </summary>
''' --------------------------------------------------------------------------------
Public Class vCardStream

   Public FileInfo As IO.FileInfo
   Public vCardCollection As vCardCollection
   ''' <summary>
   ''' Zero means the file was read; any positive value makes ToString return "", so a later Save
   ''' writes an empty file.
   ''' </summary>
   Public StreamError As Integer = 0
   Public Shared Encoding As System.Text.Encoding

   Shared Sub New()
      ' Registering the code-pages provider lets GetEncoding resolve code-page encodings on
      ' runtimes that ship only a few built in.
      System.Text.Encoding.RegisterProvider(System.Text.CodePagesEncodingProvider.Instance)
      Encoding = System.Text.Encoding.GetEncoding("latin1")
   End Sub

   Sub New(ByVal FileName As String)
      FileInfo = New System.IO.FileInfo(FileName)
      vCardCollection = New vCardCollection()
      If FileInfo.Exists Then
         Parse()
      Else
         ' The collection stays empty here.
         StreamError = 2
      End If
   End Sub


   Sub Save()
      'Save Stream to FileInfo
      Try
         ' False means overwrite rather than append.
         Using SW As New IO.StreamWriter(FileInfo.FullName, False, Encoding)
            SW.Write(ToString())
         End Using
      Catch ex As UnauthorizedAccessException
         Throw New Exception("Access denied: " & FileInfo.FullName & Environment.NewLine & "Maybe you tried to save an ""ITEM"" that doesn't exist yet. (try ""Export ...Contact as..."")")

      Catch ex As Exception
         Throw New Exception(";-( Ouch... " & Environment.NewLine & ex.Message)
      End Try
   End Sub

   Sub SaveAs(ByVal FileName As String)
      'Save Stream to other Filename
      Try
         Using SW As New IO.StreamWriter(FileName, False, Encoding)
            SW.Write(ToString())
         End Using
      Catch ex As Exception
         Throw New Exception("Can't save multiple Collection within one file" & Environment.NewLine & ex.Message)
      End Try
   End Sub

   Sub SaveAs(ByVal FileName As String, ByVal Index As Integer)
      'Save Stream to other Filename
      Try
         Using SW As New IO.StreamWriter(FileName, False, Encoding)
            ' An Index outside 0 to Count-1 makes CollectionBase throw, and that exception is
            ' rewrapped below with its message kept.
            SW.Write(vCardCollection(Index).ToString())
         End Using
      Catch ex As Exception
         Throw New Exception("Can't save parts of collection to a file" & Environment.NewLine & ex.Message)
      End Try
   End Sub

   Sub DeleteSingle(ByVal Index As Integer)
      'Delete entry from disk
      Try
         ' The whole file is rewritten with every card except Index. The in-memory collection
         ' still holds the skipped card. For example, with 3 cards and Index 1, only cards 0 and 2
         ' reach the disk; an out-of-range Index writes all 3.
         Using SW As New IO.StreamWriter(FileInfo.FullName, False, Encoding)
            For i As Integer = 0 To vCardCollection.Count - 1
               If i <> Index Then
                  SW.Write(vCardCollection(i).ToString)
               End If
            Next
         End Using
      Catch ex As UnauthorizedAccessException
         Throw New Exception("Access denied: " & FileInfo.FullName & Environment.NewLine & "Maybe you tried to save an ""ITEM"" that doesn't exist yet. (try ""Export ...Contact as..."")")

      Catch ex As Exception
         Throw New Exception(";-( Ouch... " & Environment.NewLine & ex.Message)
      End Try
   End Sub

   Public Overloads Overrides Function ToString() As String
      If StreamError > 0 Then
         ToString = ""
         Exit Function
      End If

      Dim sb As New System.Text.StringBuilder
      For Each oItem As vCard In vCardCollection
         sb.Append(oItem.ToString())
      Next

      ToString = sb.ToString
   End Function

   Public Sub Parse()
      Try
         ' FileShare.ReadWrite allows the open while another process holds the file for writing.
         Using FileStream As New IO.FileStream(FileInfo.FullName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
            Dim SR As New IO.StreamReader(FileStream, Encoding)
            Dim ItemTag = ""
            Do
               ' Each vCard consumes its own lines from the shared reader and updates ItemTag.
               ' Cards reporting vCardError 99 are dropped, and the loop ends once ItemTag is
               ' Nothing.
               Dim _vCard As New vCard(SR, ItemTag)
               If _vCard.vCardError <> 99 Then vCardCollection.Add(_vCard)
            Loop Until ItemTag Is Nothing
            SR.Close()
         End Using
      Catch ex As Exception
         ' Any parse failure surfaces only as this message, and cards added before the failure
         ' remain in the collection.
         Throw New Exception("Not valid vCard file..." & vbNewLine & FileInfo.Name)
      End Try
   End Sub

   Public Function GetFN() As String
      'Retreive FN from a single entry
      'Possible outcome "" accept
      If vCardCollection.Count = 1 Then
         GetFN = vCardCollection.Item(0).GetFN
      Else
         GetFN = ""
      End If
   End Function
End Class

''' --------------------------------------------------------------------------------
''' <summary>
'''   List Of vCard
''' </summary>
''' --------------------------------------------------------------------------------
Public Class vCardCollection
   Inherits CollectionBase

   Default Public Property Item(ByVal index As Integer) As vCard
      Get
         ' List(index) throws for an index outside 0 to Count-1.
         Item = List(index)
      End Get
      Set(value As vCard)
         List(index) = value
      End Set
   End Property

   Public Function Add(ByVal value As vCard) As Integer
      ' Returns the position the card was stored at.
      Add = List.Add(value)
   End Function

   Public Function IndexOf(ByVal value As vCard) As Integer
      IndexOf = List.IndexOf(value)
   End Function

   Public Sub Insert(ByVal index As Integer, ByVal value As vCard)
      List.Insert(index, value)
   End Sub

   Public Sub Remove(ByVal value As vCard)
      List.Remove(value)
   End Sub

   Public Function Contains(ByVal value As vCard) As Boolean
      Contains = List.Contains(value)
   End Function

   Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
      ' The check compares exact runtime types, so a subclass of vCard is refused as well.
      If value.GetType IsNot Type.GetType("vCardOrganizer.vCardDAL.vCard") Then
         Throw New ArgumentException("value must be of type vCard.", "value")
      End If
   End Sub

   Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
      ' Removal of a value that is not a vCard is refused before CollectionBase touches the list.
      If value.GetType IsNot Type.GetType("vCardOrganizer.vCardDAL.vCard") Then
         Throw New ArgumentException("value must be of type vCard.", "value")
      End If
   End Sub

   Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
      If newValue.GetType IsNot Type.GetType("vCardOrganizer.vCardDAL.vCard") Then
         Throw New ArgumentException("newValue must be of type vCard.", "newValue")
      End If
   End Sub

   Protected Overrides Sub OnValidate(ByVal value As Object)
      If value.GetType IsNot Type.GetType("vCardOrganizer.vCardDAL.vCard") Then
         Throw New ArgumentException("value must be of type vCard.")
      End If
   End Sub

   ''' <summary>
   ''' Stops at the first card whose FindText is True; an empty collection returns False.
   ''' </summary>
   Public Function FindText(ByVal str As String) As Boolean
      FindText = False
      For i As Integer = 0 To Count - 1
         If Item(i).FindText(str) Then
            FindText = True
            Exit Function
         End If
      Next
   End Function
End Class
End Namespace
