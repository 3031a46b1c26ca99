''' <summary>
''' Modifier collection that PropertyLine builds for its modifier tokens; both constructors defer
''' entirely to ModifierTokenCollection.
''' </summary>
Public Class PropertyModifierTokenCollection
    Inherits ModifierTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
End Class
