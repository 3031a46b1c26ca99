' Off keyword token, as in Option Explicit Off; it supplies only its keyword text.
Option Explicit On 
Public Class OffToken
    Inherits KeywordToken
    
    Public Overrides Function IsOffToken() As Boolean
        Return True
    End Function
    
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Off"
        End Get
    End Property
End Class
