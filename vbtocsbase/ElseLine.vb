''' <summary>
''' Logical line for a bare Else: Match accepts a line whose first logical token is Else, and the
''' line becomes C# "else" with a brace asked for both before and after it.
''' </summary>
Public Class ElseLine
    Inherits NonAggregateLogicalLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#Region "Tests"
    Public Overrides Function IsElseLine() As Boolean
        Return True
    End Function
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' Empty lines never match; any other first token falls through to the default False.
            If u.LogicalTokenCount = 0 Then Return False
            If u.FirstLogicalToken.IsElseToken() Then Return True
        End Get
    End Property
#End Region
#Region "Convert"
    Public Overrides ReadOnly Property ShouldHaveBraceBeforeLine() As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "else"
        End Get
    End Property
#End Region
End Class
