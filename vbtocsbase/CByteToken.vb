''' <summary>
''' Built-in function token for the CByte keyword. Its C# output writes the function name as
''' Byte.Parse.
''' </summary>
Public Class CByteToken
    Inherits BuiltInFunctionToken
    Public Overrides Function IsCByteToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CByte"
        End Get
    End Property
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "Byte.Parse"
        End Get
    End Property
End Class
