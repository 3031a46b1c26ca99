''' <summary>
''' Closing line for an If block; ClosesLine names IfThenLine as the opener it ends.
''' </summary>
Public Class EndIfLine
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
            Return GetType(IfThenLine)
        End Get
    End Property
#End Region
End Class
