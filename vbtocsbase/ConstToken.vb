''' <summary>
''' Keyword token for VB Const, recognized through IsConstToken.
''' </summary>
Public Class ConstToken

	Inherits KeywordToken
    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsConstToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
            Return "Const"
        End Get
    End Property

End Class
