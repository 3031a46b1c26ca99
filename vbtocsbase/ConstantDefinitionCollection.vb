''' <summary>
''' Collects the constant definitions in a range of a logical line, reusing the base collection's
''' parsing and overriding its hooks to supply constant definitions.
''' </summary>
Public Class ConstantDefinitionCollection
    Inherits VariableConstantDefinitionCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(line, startIndex, endIndex)
    End Sub

    ''' <summary>
    ''' Both hooks build ConstantDefinition. ConstantDeclarationLine.ToCSharp depends on this
    ''' because it casts every entry to ConstantDefinition.
    ''' </summary>
    Protected Overrides Function CreateDefinition(ByVal line As LogicalLine, _
        ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantDefinition
        Return New ConstantDefinition(line, startIndex, endIndex)
    End Function

    Protected Overrides Sub AddDefinition(ByVal line As LogicalLine, _
        ByVal startIndex As Integer, ByVal endIndex As Integer)
        ' Unlike CreateDefinition, this hook appends the new definition to the collection itself
        ' instead of returning it.
        Add(New ConstantDefinition(line, startIndex, endIndex))
    End Sub

End Class
