''' <summary>
''' Represents the VB &amp;= operator and writes it as C# +=, which concatenates when the left side
''' is a string.
''' </summary>
Public Class ConcatenationEqualsToken
    Inherits AssignmentToken

    Public Sub New()
        MyBase.new()
    End Sub
    Public Overrides Function IsConcatenationEqualsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "&="
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp As String
        Get
            Return "+="
        End Get
    End Property
End Class
