''' <summary>
''' Token for the VB CInt conversion function. It answers True to IsCIntToken, and its C# form is
''' the name System.Convert.ToInt32, so the call's arguments follow it unchanged.
''' </summary>
Public Class CIntToken
    Inherits BuiltInFunctionToken

#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region " Properties "
    Public Overrides Function IsCIntToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CInt"
        End Get
    End Property

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return "System.Convert.ToInt32"
        End Get
    End Property

#End Region

#Region " Member Functions "
#End Region

End Class
