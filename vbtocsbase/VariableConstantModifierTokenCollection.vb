''' <summary>
''' Abstract modifier token collection for variable and constant declarations, built over a range of
''' a token collection.
''' </summary>
Public MustInherit Class VariableConstantModifierTokenCollection
    Inherits ModifierTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class
