''' <summary>
''' Constant token for the VB tab constant that converts to a C# tab escape.
''' </summary>
Public Class VbTabToken
    Inherits VbConstantToken
#Region "Basic Indentification Methods"
    Public Overrides Function IsVbTabToken() As Boolean
        Return True
    End Function

#End Region

#Region "IToken Value Properties"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "VbTab"
        End Get
    End Property
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' The doubled quotes produce "\t" with its quotes, so the output is a complete C#
            ' string literal.
            Return """\t"""
        End Get
    End Property
#End Region
End Class
