''' <summary>
''' Modifier token for WithEvents that reports its keyword text but produces no C# output.
''' </summary>
Public Class WithEventsToken
    Inherits ModifierToken

#Region "Basic Identification Methods"
    Public Overrides Function IsWithEventsToken() As Boolean
        Return True
    End Function
#End Region
#Region "IToken Properties"
    Public Overrides ReadOnly Property Keyword() As System.String
        Get
            Return "WithEvents"
        End Get
    End Property
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' C# has no WithEvents modifier, so the keyword is dropped from the converted line.
            Return ""
        End Get
    End Property
#End Region
End Class
