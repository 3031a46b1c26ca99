''' <summary>
''' An initializer token collection subtype that adds no behavior; the three-argument constructor
''' passes a token range straight to the base.
''' </summary>
Public Class ConstantExpressionTokenCollection
    Inherits VariableConstantInitializerTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class
