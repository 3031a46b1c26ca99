''' <summary>
''' Keyword token for Delegate declarations.
''' </summary>
Public Class DelegateToken
    Inherits KeywordToken
#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
#Region "Tests"
    ''' <summary>
    ''' Overrides the base test, so asking any token IsDelegateToken gives True for this class.
    ''' </summary>
    Public Overrides Function IsDelegateToken() As Boolean
        Return True
    End Function
#End Region
#Region "Properties"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            ' Fixed keyword text, returned exactly as written.
            Return "Delegate"
        End Get
    End Property
#End Region
End Class
