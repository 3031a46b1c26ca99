''' <summary>
''' Collection of ExternalModule wrappers that adds nothing to the base converter object collection.
''' </summary>
Public Class ExternalModuleCollection
    Inherits VBConverterObjectCollection
End Class
