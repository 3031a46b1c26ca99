''' <summary>
''' Kind tests and the C# text shared by all converter objects.
''' </summary>
Public Interface IVBConverterObject
  Function IsIdentifierToken() As Boolean
  Function IsTypeLine() As Boolean
  Function IsClassLine() As Boolean
  ReadOnly Property ToCSharp() As String
End Interface
