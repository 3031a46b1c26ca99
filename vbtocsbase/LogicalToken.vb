' Abstract operator token base that answers True to IsLogicalToken for every subclass.
Option Explicit On
Option Strict On

Public MustInherit Class LogicalToken
    Inherits OperatorToken

    Public Overrides Function IsLogicalToken() As Boolean
        Return True
    End Function
End Class
