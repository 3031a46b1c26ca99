''' <summary>
''' Mathematical operator token for division; it answers True to IsDivisionToken and supplies "/" as
''' its keyword text.
''' </summary>
Public Class DivisionToken
    Inherits MathematicalOperatorToken
#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region 'New
#Region "Tests"
    Public Overrides Function IsDivisionToken() As Boolean
        Return True
    End Function
#End Region 'Tests
#Region "Convert"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "/"
        End Get
    End Property
#End Region 'Convert
End Class
