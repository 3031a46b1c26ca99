''' <summary>
''' Abstract base for lines that close a routine body, answering True to IsEndRoutineLine.
''' </summary>
Public MustInherit Class EndRoutineLine
    Inherits AggregateClosureLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#Region "Tests"
    Public Overrides Function IsEndRoutineLine() As Boolean
        Return True
    End Function
#End Region
End Class
