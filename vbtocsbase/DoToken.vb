''' <summary>
''' Keyword token for Do, the token DoLine.Match checks at the start of a line; its keyword text is
''' "Do".
''' </summary>
Public Class DoToken
    Inherits KeywordToken
#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
#Region "Tests"
    Public Overrides Function IsDoToken() As Boolean
        Return True
    End Function
#End Region
#Region "Properties"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Do"
        End Get
    End Property
#End Region
End Class
