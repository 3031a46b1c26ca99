''' <summary>
''' Represents the Visual Basic literal True as a boolean value token, reporting the keyword True
''' and translating it to lowercase C# true.
''' </summary>
Public Class TrueToken
    Inherits BooleanValueToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsTrueToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "True"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "true"
        End Get
    End Property

End Class
