' Recognizes an Option Compare line from its first two tokens, leaving the compare mode for
' OptionLine.Parse to store.
Option Strict On
Option Explicit On 

Public Class OptionCompareLine
    Inherits OptionLine

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' Two tokens are required before the first and second are read.
            If u.LogicalTokenCount < 2 Then Return False
            If u.FirstLogicalToken.IsOptionToken And u.SecondLogicalToken.IsCompareToken() Then Return True
            Return False
        End Get
    End Property

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

End Class
