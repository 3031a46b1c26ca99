''' <summary>
''' Keyword token for VB Declare, recognized through IsDeclareToken.
''' </summary>
Public Class DeclareToken

    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsDeclareToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Declare"
        End Get
    End Property
End Class
