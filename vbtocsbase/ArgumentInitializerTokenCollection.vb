' Token collection holding a parameter's default value; it adds only constructors that pass
' through to the base.
Option Explicit On 
Option Strict On

Public Class ArgumentInitializerTokenCollection
  Inherits VariableConstantInitializerTokenCollection

  Public Sub New()
    MyBase.new
  End Sub

  Public Sub New(ByVal tokenCollection As TokenCollection, _
                 ByVal startIndex As Integer, _
                 ByVal endIndex As Integer)

    MyBase.new(tokenCollection, startIndex, endIndex)
  End Sub

End Class
