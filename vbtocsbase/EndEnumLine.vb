''' <summary>
''' Closing line for an Enum block, naming EnumLine as the line it closes.
''' </summary>
Public Class EndEnumLine
    Inherits AggregateClosureLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#Region "Convert"
    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
            Return GetType(EnumLine)
        End Get
    End Property
#End Region
#Region "Tests"
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 2 Then Return False
            ' End and Enum must lead, in that order; fewer than two tokens or any other start
            ' gives the default False.
            If u.FirstLogicalToken.IsEndToken And u.SecondLogicalToken.IsEnumToken Then Return True
        End Get
    End Property
#End Region
End Class
