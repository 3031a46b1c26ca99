''' <summary>
''' Recognises a Visual Basic Try statement and represents it as an aggregate line that opens a
''' block, emits the C# try keyword and accepts Exit Try as its exit statement.
''' </summary>
Public Class TryLine
    Inherits AggregateLogicalLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    ''' <summary>
    ''' Only the first logical token is tested, and a line with no logical tokens is rejected before
    ''' that token is read.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            If u.FirstLogicalToken.IsTryToken Then Return True
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "try"
        End Get
    End Property

    Public Overrides Function IsExitableLine() As Boolean
        Return True
    End Function

    Public Overrides Function ExitLineType() As System.Type
        Return GetType(ExitTryLine)
    End Function


End Class
