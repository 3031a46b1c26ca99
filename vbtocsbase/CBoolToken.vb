''' <summary>
''' Built-in function token for the CBool keyword. Its C# output writes the function name as
''' bool.Parse.
''' </summary>
Public Class CBoolToken
    Inherits BuiltInFunctionToken
    Public Overrides Function IsCBoolToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CBool"
        End Get
    End Property
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "bool.Parse"
        End Get
    End Property
End Class
