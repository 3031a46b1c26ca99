''' <summary>
''' Closing line for a Module block; ClosesLine names ModuleLine as the opener it ends.
''' </summary>
Public Class EndModuleLine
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
            Return GetType(ModuleLine)
        End Get
    End Property
#End Region
End Class
