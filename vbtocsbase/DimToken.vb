''' <summary>
''' Keyword token for Dim: it answers True to IsDimToken and gives "Dim" as its keyword text.
''' </summary>
Public Class DimToken
    Inherits KeywordToken
    Public Sub New()
        MyBase.New()
    End Sub
#Region "Tests"
    Public Overrides Function IsDimToken() As Boolean
        Return True
    End Function
#End Region
#Region "Properties"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Dim"
        End Get
    End Property
#End Region
End Class
