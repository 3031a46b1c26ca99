' Recognizes the four-token On Error Resume Next line, marks it not significant and converts it
' into a C# comment, not into code.
Option Strict On
Option Explicit On 

Public Class OnErrorResumeNextLine
    Inherits OnErrorLine

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' A longer line, such as one with a trailing comment token, does not match.
            If u.LogicalTokenCount <> 4 Then Return False
            If u.FirstLogicalToken.IsOnToken And u.SecondLogicalToken.IsErrorToken And u.ThirdLogicalToken.IsResumeToken And u.FourthLogicalToken.IsNextToken Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property IsSignificant() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' The leading slashes make the output a C# line comment, so the statement stays
            ' visible in the result but does nothing there.
            Return "//On Error Resume Next  - Cannot Convert to CSharp"
        End Get
    End Property
End Class
