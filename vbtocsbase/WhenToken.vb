''' <summary>
''' Keyword token for When that reports its keyword text and leaves C# conversion to the base class.
''' </summary>
Public Class WhenToken
    Inherits KeywordToken
#Region "Basic Identification Methods"
    Public Overrides Function IsWhenToken() As Boolean
        Return True
    End Function
#End Region
#Region "IToken Properties"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "When"
        End Get
    End Property
#End Region
End Class
