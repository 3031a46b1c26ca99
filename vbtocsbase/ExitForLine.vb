''' <summary>
''' An Exit For line whose only own behavior is supplying endOfForLoop: as its generated label text.
''' </summary>
Public Class ExitForLine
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
        Return "endOfForLoop:"
    End Function
#End Region
End Class
