' Recognizes an Option Strict line from its first two tokens only, so any third token still
' matches.
Option Strict On
Option Explicit On 

Public Class OptionStrictLine
    Inherits BinaryOptionLine

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' Two tokens are required before the first and second are read.
            If u.LogicalTokenCount < 2 Then Return False
            If u.FirstLogicalToken.IsOptionToken And u.SecondLogicalToken.IsStrictToken Then Return True
            Return False
        End Get
    End Property

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

End Class
