''' <summary>
''' Closing line for a With block; it names WithLine as its opener, and it always reports that it
''' should not be converted to C#.
''' </summary>
Public Class EndWithLine
    Inherits AggregateClosureLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
            Return GetType(WithLine)
        End Get
    End Property
    Public Overrides ReadOnly Property ShouldConvertToCSharp() As Boolean
        Get
            Return False
        End Get
    End Property
End Class
