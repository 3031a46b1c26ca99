''' <summary>
''' Closing line for a Namespace block; ClosesLine names NamespaceLine as the opener it ends.
''' </summary>
Public Class EndNamespaceLine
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
            Return GetType(NamespaceLine)
        End Get
    End Property
#End Region
End Class
