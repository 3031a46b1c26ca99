''' <summary>
''' Keyword token for the VB Compare keyword; it sets only the keyword text and the IsCompareToken
''' flag.
''' </summary>
Public Class CompareToken
    Inherits KeywordToken

    Public Sub New()
		MyBase.New()
	End Sub

    Public Overrides Function IsCompareToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Compare"
        End Get
    End Property
End Class
