''' <summary>
''' Keyword token for the Visual Basic In keyword; it identifies itself through IsInToken and is
''' written to C# as lowercase in.
''' </summary>
Public Class InToken
    Inherits KeywordToken

    Public Overrides Function IsInToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "In"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "in"
        End Get
    End Property


End Class
