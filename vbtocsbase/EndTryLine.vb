''' <summary>
''' Closing line for a Try block; ClosesLine names TryLine as the opener it ends.
''' </summary>
Public Class EndTryLine
    Inherits AggregateClosureLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
            Return GetType(TryLine)
        End Get
    End Property
End Class
