''' <summary>
''' Keyword token for Return that converts to the lowercase C# keyword return; ReturnLine.Match
''' looks for it as a line's first token.
''' </summary>
Public Class ReturnToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsReturnToken() As Boolean
        Return True
    End Function 'IsReturnToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Return"
        End Get
    End Property 'Keyword

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "return"
        End Get
    End Property 'ToCSharp

End Class
