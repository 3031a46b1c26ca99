''' <summary>
''' Keyword token for Else, checked by ElseLine.Match at the start of a line; its keyword text is
''' "Else".
''' </summary>
Public Class ElseToken
    Inherits KeywordToken
#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
#Region "Tests"
    Public Overrides Function IsElseToken() As Boolean
        Return True
    End Function
#End Region
#Region "Properties"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Else"
        End Get
    End Property
#End Region
End Class
