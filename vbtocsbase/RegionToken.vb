''' <summary>
''' Keyword token for the Region directive; it answers True to its own type test and reports Region
''' as its keyword text.
''' </summary>
Public Class RegionToken
    Inherits KeywordToken

#Region "Constructor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

    Public Overrides Function IsRegionToken() As Boolean
        Return True
    End Function 'IsRegionToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Region"
        End Get
    End Property 'Keyword

End Class
