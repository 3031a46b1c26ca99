' Keyword token for the Visual Basic self-reference Me. It identifies itself through IsMeToken,
' reports Me as its keyword text and converts to C# as this.
Option Explicit On
Option Strict On

Public Class MeToken
    Inherits KeywordToken

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

#Region "Is___"
    Public Overrides Function IsMeToken() As Boolean
        Return True
    End Function
#End Region

#Region "keyword"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Me"
        End Get
    End Property
#End Region

#Region "ToCSharp"
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "this"
        End Get
    End Property
#End Region

End Class
