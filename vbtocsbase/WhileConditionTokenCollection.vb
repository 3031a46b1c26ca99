''' <summary>
''' Logical token collection for a While condition that adds no behaviour; both constructors pass
''' their arguments straight to the base.
''' </summary>
Public Class WhileConditionTokenCollection
    Inherits LogicalTokenCollection
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
End Class
