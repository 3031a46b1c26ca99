''' <summary>
''' Abstract keyword token for built-in functions, marked by IsBuiltInFunctionToken.
''' </summary>
Public MustInherit Class BuiltInFunctionToken
    Inherits KeywordToken
    Public Overrides Function IsBuiltInFunctionToken() As Boolean
        Return True
    End Function
End Class
