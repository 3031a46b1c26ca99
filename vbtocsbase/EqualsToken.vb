''' <summary>
''' Assignment token for "=", which EnumMemberLine checks as the second token before reading a
''' value.
''' </summary>
Public Class EqualsToken
    Inherits AssignmentToken
#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
#Region "Tests"
    Public Overrides Function IsEqualsToken() As Boolean
        Return True
    End Function
#End Region
#Region "Properties"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "="
        End Get
    End Property
#End Region
End Class
