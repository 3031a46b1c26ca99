''' <summary>
''' Keyword token for Error, answering True to IsErrorToken and giving "Error" as its keyword text.
''' </summary>
Public Class ErrorToken
    Inherits KeywordToken
#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
#Region "Tests"
    Public Overrides Function IsErrorToken() As Boolean
        Return True
    End Function
#End Region
#Region "Properties"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Error"
        End Get
    End Property
#End Region
End Class
