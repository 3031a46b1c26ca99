''' <summary>
''' Modifier collection for Function lines; both constructors only pass through to
''' RoutineModifierTokenCollection.
''' </summary>
Public Class FunctionModifierTokenCollection
    Inherits RoutineModifierTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class
