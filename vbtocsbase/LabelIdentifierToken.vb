''' <summary>
''' Defining identifier token that marks a label name; it answers true to IsLabelIdentifierToken,
''' and every constructor only forwards to DefiningIdentifierToken.
''' </summary>
Public Class LabelIdentifierToken
    Inherits DefiningIdentifierToken

    Sub New()
    End Sub

    Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub


    Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub

    Public Overrides Function IsLabelIdentifierToken() As Boolean
        Return True
    End Function

End Class
