' NotInheritable modifier token, emitted as C# "sealed"; unlike MustInheritToken, it derives from
' ModifierToken rather than KeywordToken.
Option Explicit On
Public Class NotInheritableToken
    Inherits ModifierToken

    Public Overrides Function IsNotInheritableToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get            
            Return "NotInheritable"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "sealed"
        End Get
    End Property
End Class
