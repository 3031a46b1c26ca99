''' <summary>
''' Name token that follows Function in a Declare Function statement.
''' </summary>
Public Class ExternalFunctionNameToken
    Inherits ExternalMethodNameToken
#Region "Constructors"
    Public Sub New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    ''' <summary>
    ''' Passes the logical line's token collection, the index within that line and the token text
    ''' straight to the base constructor.
    ''' </summary>
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub
#End Region
#Region "Class Methods"
    ''' <summary>
    ''' Overrides the base test and always reports True, marking this token as a Declare Function
    ''' name.
    ''' </summary>
    Public Overrides Function IsExternalFunctionNameToken() As Boolean
        Return True
    End Function
#End Region
End Class
