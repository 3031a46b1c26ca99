''' <summary>
''' Keyword token for Imports, checked on a line's first token by ImportsLine.Match. It renders as
''' the C# keyword "using", even though ImportsLine itself is excluded from conversion.
''' </summary>
Public Class ImportsToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsImportsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Imports"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "using"
        End Get
    End Property
End Class
