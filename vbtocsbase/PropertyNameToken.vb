''' <summary>
''' Name token for a property. PropertyLine.CreateNameToken creates it.
''' </summary>
Public Class PropertyNameToken
    Inherits RoutineNameToken


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal Value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, Value)
    End Sub

    Public Overrides Function IsPropertyNameToken() As Boolean
        Return True
    End Function


    'this needs to be specified to get the difference between names for properties and methods.
    Public Overrides Function IsMethodNameToken() As Boolean
        Return False
    End Function

End Class
