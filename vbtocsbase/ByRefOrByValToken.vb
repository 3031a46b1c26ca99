''' <summary>
''' Abstract base for the ByRef and ByVal keyword tokens.
''' </summary>
Public MustInherit Class ByRefOrByValToken
    Inherits KeywordToken
    Public Overrides Function IsByRefOrByValToken() As Boolean
        Return True
    End Function
End Class
