''' <summary>
''' An Exit While line whose only own behavior is giving endOfWhileLoop: as its generated label
''' text.
''' </summary>
Public Class ExitWhileLine
    Inherits ExitAggregrateLine

#Region "Constructors"
    Public Sub New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region
#Region "ToCSharp"
    Public Overloads Overrides Function GeneratedLabel() As String
        Return "endOfWhileLoop:"
    End Function
#End Region
End Class
