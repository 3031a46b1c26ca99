''' <summary>
''' Keyword token for the Binary keyword, which reports True from IsBinaryToken so that callers can
''' test for it.
''' </summary>
Public Class BinaryToken
    Inherits KeywordToken
#Region " Constructors "
    Public Sub New()
        MyBase.new
    End Sub

#End Region

    Public Overrides Function IsBinaryToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Binary"
        End Get
    End Property
End Class
