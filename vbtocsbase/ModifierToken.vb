' Abstract keyword token base that marks every subclass as a modifier through IsModifierToken.
Option Explicit On
Option Strict On

Public MustInherit Class ModifierToken
    Inherits KeywordToken

    Public Overrides Function IsModifierToken() As Boolean
        Return True
    End Function
End Class
