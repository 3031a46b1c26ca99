''' <summary>
''' Abstract base for relational operator tokens; every subclass answers True to the relational type
''' test.
''' </summary>
Public MustInherit Class RelationalOperatorToken
    Inherits OperatorToken

#Region "Constructor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

    Public Overrides Function IsRelationalOperatorToken() As Boolean
        Return True
    End Function 'IsRelationalOperatorToken

End Class
