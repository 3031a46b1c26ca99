''' <summary>
''' Token for the VB Default keyword; its C# text is empty, so the keyword is dropped from the
''' output.
''' </summary>
Public Class DefaultToken

    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsDefaultToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Default"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return ""
        End Get
    End Property
End Class
