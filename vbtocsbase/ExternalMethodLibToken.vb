''' <summary>
''' String token holding the library name from the Lib clause of a Declare statement.
''' ExternalMethodLine writes its C# form as the first DllImport argument, and the token identifies
''' itself through IsExternalMethodLibToken.
''' </summary>
Public Class ExternalMethodLibToken
    Inherits ExternalMethodClauseToken
#Region "Constructors"
    Public Sub New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub
#End Region
#Region "Class Methods"
    Public Overrides Function IsExternalMethodLibToken() As Boolean
        Return True
    End Function
#End Region
End Class
