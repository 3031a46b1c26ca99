''' <summary>
''' Token for the VB CType keyword, recognized as a built-in function token.
''' </summary>
Public Class CTypeToken

    Inherits BuiltInFunctionToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsCTypeToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CType"
        End Get
    End Property

End Class
