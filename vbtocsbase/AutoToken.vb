''' <summary>
''' Charset-modifier keyword token for Auto, which reports True from IsAutoToken so that callers can
''' test for it.
''' </summary>
Public Class AutoToken
    Inherits CharsetModifierToken
#Region " Constructors "
    Public Sub New()
        MyBase.new
    End Sub

#End Region

    Public Overrides Function IsAutoToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Auto"
        End Get
    End Property
End Class
