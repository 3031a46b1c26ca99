''' <summary>
''' Closing line for a class block: ClosesLine names ClassLine as the block it ends, and
''' IsEndClassLine answers True.
''' </summary>
Public Class EndClassLine
    Inherits AggregateClosureLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#Region "Tests"
    Public Overrides Function IsEndClassLine() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
            Return GetType(ClassLine)
        End Get
    End Property
#End Region
End Class
