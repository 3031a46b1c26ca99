Option Strict On
Option Explicit On

''' <summary>
''' Keyword token for Overrides, converted to the C# override modifier.
''' </summary>
Public Class OverridesToken
    Inherits KeywordToken

    Public Overrides Function IsOverridesToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Overrides"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "override"
        End Get
    End Property

    Public Sub New()
    End Sub
End Class
