''' <summary>
''' Closing line for an Interface block; ClosesLine names InterfaceLine as the opener it ends.
''' </summary>
Public Class EndInterfaceLine
    Inherits AggregateClosureLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overloads Overrides ReadOnly Property ClosesLine() As Type
        Get
            Return GetType(InterfaceLine)
        End Get
    End Property
End Class
