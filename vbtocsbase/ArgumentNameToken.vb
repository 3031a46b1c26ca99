''' <summary>
''' Name token for a declared parameter, created by ArgumentDefinition.CreateNameToken; it adds the
''' IsArgumentNameToken kind test and pass-through constructors.
''' </summary>
Public Class ArgumentNameToken
  Inherits VariableConstantNameToken

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal t As Token)
    MyBase.New(t)
  End Sub

  Public Overrides Function IsArgumentNameToken() As Boolean
    Return True
  End Function

  Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
                 ByVal logicalLineIndex As Integer, _
                 ByVal value As String)
    MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
  End Sub
End Class
