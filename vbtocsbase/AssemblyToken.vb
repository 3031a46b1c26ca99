''' <summary>
''' Keyword token for the Assembly keyword, which reports True from IsAssemblyToken so that callers
''' can test for it.
''' </summary>
Public Class AssemblyToken
    Inherits KeywordToken
#Region " Constructors "
    Public Sub New()
        MyBase.new
    End Sub

#End Region

    Public Overrides Function IsAssemblyToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Assembly"
        End Get
    End Property
End Class
