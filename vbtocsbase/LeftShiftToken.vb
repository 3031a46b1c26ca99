''' <summary>
''' Shift operator token for &lt;&lt;, identified through IsLeftShiftToken.
''' </summary>
Public Class LeftShiftToken
    Inherits ShiftToken

    Public Overrides Function IsLeftShiftToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "<<"
        End Get
    End Property
End Class
