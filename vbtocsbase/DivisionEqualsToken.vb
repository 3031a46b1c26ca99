''' <summary>
''' Assignment token for the divide-and-assign operator, answering True to its own type test and
''' giving "/=" as its keyword text.
''' </summary>
Public Class DivisionEqualsToken
    Inherits AssignmentToken
#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
#Region "Tests"
    Public Overrides Function IsDivisionEqualsToken() As Boolean
        Return True
    End Function
#End Region
#Region "Convert"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "/="
        End Get
    End Property
#End Region
End Class
