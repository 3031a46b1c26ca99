''' <summary>
''' Modifier token for WriteOnly whose C# output depends on the kind of line that holds it.
''' </summary>
Public Class WriteOnlyToken
    Inherits ModifierToken
#Region "Basic Identification Methods"
    Public Overrides Function IsWriteOnlyToken() As Boolean
        Return True
    End Function
#End Region
#Region "IToken Properties"
    Public Overrides ReadOnly Property Keyword() As System.String
        Get
            Return "WriteOnly"
        End Get
    End Property
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' Text is emitted only on variable declaration lines; on any other line the token
            ' converts to an empty string.
            If Me.LogicalLine.IsVariableDeclarationLine Then
                Return "writeonly"
            End If
            Return ""
        End Get
    End Property
#End Region
End Class
