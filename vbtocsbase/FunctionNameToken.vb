''' <summary>
''' Name token of a Function declaration, created by FunctionLine.CreateNameToken.
''' </summary>
Public Class FunctionNameToken
    Inherits RoutineNameToken

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' FunctionLine.CreateNameToken uses this constructor to wrap the token that names the
    ''' function.
    ''' </summary>
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub

    ''' <summary>
    ''' Overrides the base flag so the name in a Function declaration reports itself as a function
    ''' name.
    ''' </summary>
    Public Overrides Function IsFunctionNameToken() As Boolean
        Return True
    End Function

End Class
