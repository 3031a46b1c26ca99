' Base for error handlers whose fix turns the reported line into a comment by prefixing it with //
' and setting Fixed.
Option Strict Off
Option Explicit On
Imports System.CodeDom.Compiler

Public MustInherit Class CompilerErrorCommentOutLine
  Inherits CompilerError

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal ce As CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
    MyBase.New(ce, project)
  End Sub

  ' Most common case, comment out this line
  Protected Overrides Function FixLine() As String
    Fixed = True
    Return "//" & LineText()
  End Function

End Class
