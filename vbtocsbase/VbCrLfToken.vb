Public Class VbCrLfToken
	Inherits VbConstantToken
	Public Sub New()
		MyBase.New()

	End Sub

	Public Overrides Function IsVbCrLfToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "VbCrLf"
		End Get
	End Property

    ''' <summary>
    ''' Yields the C# string literal "\r\n", a carriage return and a line feed.
    ''' </summary>
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return """\r\n"""
        End Get
    End Property


End Class
