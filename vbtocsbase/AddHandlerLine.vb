Option Explicit On 
Option Strict On

Public Class AddHandlerLine
  Inherits EventHandlerLine

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal ul As UndefinedLine)
    MyBase.New(ul)
  End Sub

  ''' <summary>
  ''' Matches any logical line whose first token is AddHandler; an empty line never matches.
  ''' </summary>
  Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
    Get
      If u.LogicalTokenCount = 0 Then
        Return False
      End If
      If u.FirstLogicalToken.IsAddHandlerToken Then
        Return True
      End If
      Return False
    End Get
  End Property


  Public Overrides ReadOnly Property ToCSharp() As String
    Get
      Dim t As Token
      Dim id As IIdentifierDefinition
      Dim n As EventNameToken
      Dim delg As String
      Dim dt As String
      Dim s() As String
      Dim ename As String = Me.EventNameTokens.ToCSharp
      Dim e As String = ""

      ' Put the arguments in the delegate, assuming there are any.
      If Not IsNothing(Me.DelegateTokens) Then
        e = Me.DelegateTokens.ToCSharp
      End If
      ' We need to check if the token was written with a dot in it. 
      ' If so, then we need to deal with it one way. Otherwise, we
      ' can use a simpler method. Note, the first one is the only
      ' one that will work for fields, the second will only work for
      ' properties.
      If InStr(ename, ".") = 0 Then
        ' It has no dot. Simply convert it to C-sharp.
        delg = ename & "Handler " & ename & "HandlerToAdd = new " & ename & "Handler(" & e & ");" & vbCrLf
        ' For event "Click" this writes "ClickHandler ClickHandlerToAdd = new ClickHandler(e);"
        ' followed by "Click += ClickHandlerToAdd;".
        delg &= ename & " += " & ename & "HandlerToAdd;"
      Else
        ' It has at least one dot.
        t = Me.EventNameTokens.FirstToken
        If t.IsIdentifierReferenceToken Then
          id = CType(t, IdentifierReferenceToken).Definition
          ' If the definition is not an EventNameToken the cast throws, and the generic handler
          ' creation below is used instead.
          Try
            n = CType(id, EventNameToken)
            delg = ename & " += new " & n.FullyQualifiedName & "Handler(" & e & ");"
            dt = delg
          Catch ex As Exception
            GoTo add
          End Try
          Return dt
        End If
      End If
add:
      ' The handler class is named after the last part of the dotted name, so "Button1.Click"
      ' passes "Click".
      s = Split(ename, ".", -1, CompareMethod.Binary)
      delg = ename & " += " & EventHandlerClassCreation(s(UBound(s)), e) & ";"
      Return delg
    End Get
  End Property

End Class
