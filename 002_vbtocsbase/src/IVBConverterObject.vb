''' <summary>
''' Kind tests shared by all converter objects.
''' </summary>
Public Interface IVBConverterObject
  Function IsIdentifierToken() As Boolean
  Function IsTypeLine() As Boolean
  Function IsClassLine() As Boolean
End Interface
