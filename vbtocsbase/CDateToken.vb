''' <summary>
''' Built-in function token for the CDate keyword. Its C# output writes the function name as
''' System.Convert.ToDateTime.
''' </summary>
Public Class CDateToken
    Inherits BuiltInFunctionToken
    Public Overrides Function IsCDateToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CDate"
        End Get
    End Property
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "System.Convert.ToDateTime"
        End Get
    End Property
End Class
