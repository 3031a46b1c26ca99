''' <summary>
''' Keyword token for Explicit, identifying itself through IsExplicitToken and matching the literal
''' keyword text Explicit.
''' </summary>
Public Class ExplicitToken
    Inherits KeywordToken
#Region "Class Methods"
    Public Overrides Function IsExplicitToken() As Boolean
        Return True
    End Function
#End Region
#Region "Constants"
    Public Overloads Overrides ReadOnly Property Keyword() As String
        Get
            Return "Explicit"
        End Get
    End Property
#End Region
End Class
