''' <summary>
''' Recognises a line made only of Stop and converts it to Debugger.Break(), which pauses execution
''' when a debugger is attached. A Stop followed by any other token does not match.
''' </summary>
Public Class StopLine
  Inherits NonAggregateLogicalLine

  Public Sub New()
    MyBase.New()
  End Sub 'New

  Public Sub New(ByVal ul As UndefinedLine)
    MyBase.New(ul)
  End Sub 'New


  Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
    Get
      If u.LogicalTokenCount() = 0 Then Return False

      If u.FirstLogicalToken.IsStopToken() And u.LogicalTokenCount() = 1 Then
        Return True
      Else
        Return False
      End If
    End Get
  End Property 'Match


  Public Overrides ReadOnly Property ToCSharp() As String
    Get
      Return "Debugger.Break();"
    End Get
  End Property

End Class
