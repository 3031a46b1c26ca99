''' <summary>
''' Token range holding a routine's modifiers; the base class builds it from start and end indexes
''' into a token collection.
''' </summary>
Public Class RoutineModifierTokenCollection
    Inherits ModifierTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub 'New

    Public Sub New(ByVal tokenCollection As TokenCollection, _
                   ByVal startIndex As Integer, _
                   ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub 'New

End Class
