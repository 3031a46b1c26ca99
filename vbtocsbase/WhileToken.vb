''' <summary>
''' Keyword token for While, which WhileLine.Match looks for as the first logical token of a line.
''' </summary>
Public Class WhileToken
    Inherits KeywordToken
#Region "Basic Identification Methods"
    'Is* methods for standard token classes
    Public Overrides Function IsWhileToken() As Boolean
        Return True
    End Function
#End Region
#Region "IToken Properties"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "While"
        End Get
    End Property

#End Region
End Class
