''' <summary>
''' Identifier definition that also exposes its superclass and the converter object behind it.
''' </summary>
Public Interface IClassDefinition
  Inherits IIdentifierDefinition

  ReadOnly Property Superclass() As IClassDefinition
  ReadOnly Property Self() As VBConverterObject

End Interface
