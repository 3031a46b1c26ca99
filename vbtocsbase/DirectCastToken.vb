''' <summary>
''' Keyword token for DirectCast cast expressions.
''' </summary>
Public Class DirectCastToken
    Inherits KeywordToken
#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
#Region "Tests"
    ''' <summary>
    ''' Overrides the base test, so asking any token IsDirectCastToken gives True for this class.
    ''' </summary>
    Public Overrides Function IsDirectCastToken() As Boolean
        Return True
    End Function
#End Region
#Region "Properties"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            ' Fixed keyword text, returned exactly as written.
            Return "DirectCast"
        End Get
    End Property
#End Region
End Class
