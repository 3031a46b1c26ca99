''' <summary>
''' Keyword token for ElseIf, the first token ElseIfLine.Match looks for; its keyword text is
''' "ElseIf".
''' </summary>
Public Class ElseIfToken
    Inherits KeywordToken
#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
#Region "Tests"
    Public Overrides Function IsElseIfToken() As Boolean
        Return True
    End Function
#End Region
#Region "Properties"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "ElseIf"
        End Get
    End Property
#End Region
End Class
