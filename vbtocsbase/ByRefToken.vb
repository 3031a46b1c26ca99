''' <summary>
''' Keyword token for ByRef, detected through IsByRefToken and IsByRefOrByValToken.
''' </summary>
Public Class ByRefToken
    Inherits ByRefOrByValToken
    Public Overrides Function IsByRefToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "ByRef"
        End Get
    End Property
End Class
