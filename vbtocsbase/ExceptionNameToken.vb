''' <summary>
''' Type token naming an exception; its constructors forward unchanged to TypeToken and it answers
''' True to IsExceptionNameToken, letting callers tell it from other type tokens.
''' </summary>
Public Class ExceptionNameToken
    Inherits TypeToken
#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub
#End Region
#Region "Tests"
    Public Overrides Function IsExceptionNameToken() As Boolean
        Return True
    End Function
#End Region
End Class
