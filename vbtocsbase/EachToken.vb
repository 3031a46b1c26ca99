''' <summary>
''' Keyword token for Each: it answers True to IsEachToken and gives "Each" as its keyword text.
''' </summary>
Public Class EachToken
    Inherits KeywordToken
#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
#Region "Tests"
    Public Overrides Function IsEachToken() As Boolean
        Return True
    End Function
#End Region
#Region "Properties"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Each"
        End Get
    End Property
#End Region
End Class
