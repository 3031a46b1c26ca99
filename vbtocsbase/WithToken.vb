''' <summary>
''' Keyword token for With, which WithLine.Match looks for as the first logical token of a line.
''' </summary>
Public Class WithToken
    Inherits KeywordToken
#Region "Basic Identification Methods"
    'Is* methods for standard token classes
    Public Overrides Function IsWithToken() As Boolean
        Return True
    End Function
#End Region
#Region "IToken Properties"
    Public Overrides ReadOnly Property Keyword() As System.String
        Get
            Return "With"
        End Get
    End Property
#End Region
End Class
