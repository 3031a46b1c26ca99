Option Strict On
Option Explicit On

''' <summary>
''' OrElse short-circuits, like the C# || operator.
''' </summary>
Public Class OrElseToken
    Inherits LogicalToken

    ''' <summary>
    ''' Represents the OrElse operator as a logical token: it answers True to the OrElse check,
    ''' reports its keyword, and gives || as its C# text.
    ''' </summary>
    Public Overrides Function IsOrElseToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "OrElse"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "||"
        End Get
    End Property

    Public Sub New()
    End Sub

End Class
