''' <summary>
''' Token for the VB CSng conversion keyword, written in C# as a call to System.Convert.ToSingle.
''' </summary>
Public Class CSngToken

    Inherits BuiltInFunctionToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsCSngToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CSng"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "System.Convert.ToSingle"
        End Get
    End Property
End Class
