''' <summary>
''' Logical line with nothing to convert. Match accepts a line whose text is only whitespace or that
''' has no logical token, and IsSignificant reports False for every such line.
''' </summary>
Public Class BlankLine
    Inherits NonAggregateLogicalLine

#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If StripWhitespace(u.Text).Length = 0 Or IsNothing(u.FirstLogicalToken) Then Return True
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsSignificant() As Boolean
        Get
            Return False
        End Get
    End Property
End Class
