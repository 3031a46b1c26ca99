''' <summary>
''' Closing line for a Structure block; ClosesLine names StructureLine as the opener it ends.
''' </summary>
Public Class EndStructureLine
    Inherits AggregateClosureLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
            Return GetType(StructureLine)
        End Get
    End Property
End Class
