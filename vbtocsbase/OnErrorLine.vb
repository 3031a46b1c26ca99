' Abstract base for the On Error statement lines, whose own Match accepts any line that begins On
' Error, whatever follows.
Option Strict On
Option Explicit On

Public MustInherit Class OnErrorLine
    Inherits NonAggregateLogicalLine

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' Two tokens are required first, so SecondLogicalToken can be read.
            If u.LogicalTokenCount < 2 Then Return False
            If u.FirstLogicalToken.IsOnToken And u.SecondLogicalToken.IsErrorToken Then Return True
            Return False
        End Get
    End Property

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

End Class
