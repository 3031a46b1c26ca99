''' <summary>
''' Built-in function token for the CChar keyword. Its C# output writes the function name as
''' System.Convert.ToChar.
''' </summary>
Public Class CCharToken
    Inherits BuiltInFunctionToken
    Public Overrides Function IsCCharToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CChar"
        End Get
    End Property
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "System.Convert.ToChar"
        End Get
    End Property
End Class
