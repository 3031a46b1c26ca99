''' <summary>
''' Closing line for a While block; ClosesLine names WhileLine as the opener it ends.
''' </summary>
Public Class EndWhileLine
    Inherits AggregateClosureLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
            Return GetType(WhileLine)
        End Get
    End Property
End Class
