''' <summary>
''' An Exit Select line whose only own behavior is giving endOfSelect: as its generated label text.
''' </summary>
Public Class ExitSelectLine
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
        Return "endOfSelect:"
    End Function
#End Region
End Class
