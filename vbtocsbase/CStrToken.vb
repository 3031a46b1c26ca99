''' <summary>
''' Token for the VB CStr conversion keyword, written in C# as a call to System.Convert.ToString.
''' </summary>
Public Class CStrToken

    Inherits BuiltInFunctionToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsCStrToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CStr"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "System.Convert.ToString"
        End Get
    End Property
End Class
