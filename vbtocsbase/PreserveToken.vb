''' <summary>
''' Keyword token for Preserve; ReDimLine checks IsPreserveToken on its second token to detect ReDim
''' Preserve.
''' </summary>
Public Class PreserveToken
    Inherits KeywordToken

    Public Overrides Function IsPreserveToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Preserve"
        End Get
    End Property


End Class
