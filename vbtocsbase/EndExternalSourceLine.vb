''' <summary>
''' Closing line whose ClosesLine names ExternalSourceLine as the block it ends.
''' </summary>
Public Class EndExternalSourceLine
    Inherits AggregateClosureLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(ExternalSourceLine)
        End Get
    End Property
End Class
