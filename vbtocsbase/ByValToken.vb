''' <summary>
''' Keyword token for ByVal, detected through IsByValToken and IsByRefOrByValToken.
''' </summary>
Public Class ByValToken
    Inherits ByRefOrByValToken
    Public Overrides Function IsByValToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "ByVal"
        End Get
    End Property
End Class
