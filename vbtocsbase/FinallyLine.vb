''' <summary>
''' Represents a line that begins with Finally. Match accepts any line whose first logical token is
''' Finally. The line is written as C# finally, and ShouldHaveBraceBeforeLine asks for a brace to be
''' placed before it.
''' </summary>
Public Class FinallyLine
    Inherits AggregateLogicalLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean

        Get
            ' An empty line is rejected before FirstLogicalToken is read.
            If u.LogicalTokenCount = 0 Then Return False
            If u.FirstLogicalToken.IsFinallyToken Then Return True
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property ShouldHaveBraceBeforeLine() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "finally"
        End Get
    End Property

End Class
