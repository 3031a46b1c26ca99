''' <summary>
''' The If keyword, written as C# "if".
''' </summary>
Public Class IfToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.new()
    End Sub

    ''' <summary>
    ''' Overridden to return True, so callers can recognize an If token through this method.
    ''' </summary>
    Public Overrides Function IsIfToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            ' The Visual Basic spelling, capitalized; the C# text below differs only in case.
            Keyword = "If"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "if"
        End Get
    End Property
End Class
