' Keyword token for Loop that supplies its keyword text and answers True to IsLoopToken, which
' LoopLine.Match tests on a line's first logical token.
Option Explicit On
Option Strict On

Public Class LoopToken
    Inherits KeywordToken

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

#Region "keyword"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Loop"
        End Get
    End Property
#End Region

#Region "Is___"
    Public Overrides Function IsLoopToken() As Boolean
        Return True
    End Function
#End Region

End Class
