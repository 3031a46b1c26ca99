''' <summary>
''' Represents the TypeOf keyword; its C# translation is an empty string, so the keyword itself adds
''' no text when its line is emitted.
''' </summary>
Public Class TypeOfToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsTypeOfToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "TypeOf"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return ""
        End Get
    End Property


End Class
