''' <summary>
''' Common view of anything an identifier can resolve to: its kind tests, its arguments and type,
''' and the terms that refer to it. The default ResolveTerm lets a definition be indexed by a term.
''' </summary>
Public Interface IIdentifierDefinition
  Inherits IVBConverterObject

  ReadOnly Property Arguments() As ArgumentDefinitionCollection
  Property References() As TermCollection
  Property Terms() As TermCollection
  Function IsClassNameToken() As Boolean
  Function IsVariableNameToken() As Boolean
  ReadOnly Property ModuleName() As String
  Function IsMethod() As Boolean
  Function IsRoutineNameToken() As Boolean
  ReadOnly Property IsArray() As Boolean
  Function Description() As String
  Function IsDefaultProperty() As Boolean
  Function IsTypeWithDefaultProperty() As Boolean
  Property Id() As Integer
  Function IsTypeDefinition() As Boolean
  Property Type() As IIdentifierDefinition
  Default ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "") As Boolean
End Interface
