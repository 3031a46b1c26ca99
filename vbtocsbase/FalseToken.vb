''' <summary>
''' Boolean literal token for False; it is written as lowercase false in C#.
''' </summary>
Public Class FalseToken
    Inherits BooleanValueToken

    Public Overrides Function IsFalseToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "False"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "false"
        End Get
    End Property

End Class
