''' <summary>
''' Keyword token for End, the first token that closing-line matches such as EndEnumLine.Match test
''' for; keyword text "End".
''' </summary>
Public Class EndToken
    Inherits KeywordToken
#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
#Region "Tests"
    Public Overrides Function IsEndToken() As Boolean
        Return True
    End Function
#End Region
#Region "Properties"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "End"
        End Get
    End Property
#End Region
End Class
