''' <summary>
''' Modifier token for ReadOnly, written as C#'s readonly only on variable declaration lines.
''' </summary>
Public Class ReadOnlyToken
    Inherits ModifierToken


    Public Overrides Function IsReadOnlyToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "ReadOnly"
        End Get
    End Property

#Region "Code Generation"


    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim LL As LogicalLine
            LL = Me.LogicalLine()


            If LL.IsVariableDeclarationLine Then
                Return "readonly"
            Else
                ' On other lines, such as ReadOnly properties, the keyword is dropped, since
                ' PropertyLine marks them read-only by emitting only get;.
                Return ""
            End If
        End Get
    End Property

#End Region

End Class
