''' <summary>
''' Token for the VB CLng conversion function. It answers True to IsCLngToken, and its C# form is
''' the name System.Convert.ToInt64, so the call's arguments follow it unchanged.
''' </summary>
Public Class CLngToken
    Inherits BuiltInFunctionToken

#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region " Properties "
    Public Overrides Function IsCLngToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CLng"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "System.Convert.ToInt64"
        End Get
    End Property
#End Region

#Region " Member Functions "
#End Region

End Class
