' Abstract operator token base that marks every subclass as a mathematical operator through
' IsMathematicalOperatorToken.
Option Explicit On
Option Strict On

Public MustInherit Class MathematicalOperatorToken
    Inherits OperatorToken

    Public Overrides Function IsMathematicalOperatorToken() As Boolean
        Return True
    End Function
End Class
