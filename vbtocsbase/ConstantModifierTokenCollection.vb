''' <summary>
''' Modifier collection for Const lines that adds no behavior and passes a token range straight to
''' its base.
''' </summary>
Public Class ConstantModifierTokenCollection
    Inherits VariableConstantModifierTokenCollection

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

End Class
