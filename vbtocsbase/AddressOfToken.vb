Public Class AddressOfToken
  Inherits KeywordToken

  Public Overrides Function IsAddressOfToken() As Boolean
    Return True
  End Function

  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "AddressOf"
    End Get
  End Property

  ''' <summary>
  ''' Two forms are handled: "New Thread(AddressOf f)" becomes "new
  ''' System.Threading.ThreadStart(f)", and an argument to a known method becomes "new T(f", with T
  ''' the parameter's declared type. Anything else yields an empty string.
  ''' </summary>
  Public Overrides ReadOnly Property ToCSharp() As String
    Get
      Dim iRT As IdentifierReferenceToken
      Dim id As IIdentifierDefinition
      Dim methodNumber As Integer
      Dim ad As ArgumentDefinition
      Dim t As Token
      Dim pt As Token
      Dim nt As Token
      Dim retType As String

      pt = Me.PrevLogicalToken
      If Not IsNothing(pt) Then
        If pt.IsLeftParenToken Then
          pt = pt.PrevLogicalToken
          If Not IsNothing(pt) Then
            t = pt
            pt = pt.PrevLogicalToken
            If Not IsNothing(pt) AndAlso pt.IsNewToken Then
              ' Only a New of Thread matches, under any of these three qualified spellings; the
              ' upper-casing makes the match case-insensitive, as VB names are.
              Select Case t.Value.ToUpper
                Case "THREAD"
                  retType = "System.Threading.ThreadStart"
                Case "THREADING.THREAD"
                  retType = "System.Threading.ThreadStart"
                Case "SYSTEM.THREADING.THREAD"
                  retType = "System.Threading.ThreadStart"
                Case Else
                  ' Just in case someone doesn't use Option Strict On.  Then
                  ' they will not know until run time that they did something
                  ' incorrectly. I cannot generate C# code to tell them that
                  ' though, since there is no equivalent.
                  Return ""
              End Select
              ' In C#, there is no AddressOf, instead you just give the
              ' function/method name without any arguments.  So, if the
              ' name is followed by any parentheses, we need to remove them.
              nt = Me.NextLogicalToken
              If Not IsNothing(nt) Then
                If nt.IsIdentifierReferenceToken Then
                  ' The closing parenthesis of the delegate creation is written after the
                  ' following name, not here.
                  CType(nt, IdentifierReferenceToken).OutputRightParenAfterToken = True
                End If
              End If
              Return "new " & retType & "("
            End If
          End If
        End If
      End If


      ' Here we are assuming that the only case of AddressOf is as an 
      ' argument to a method/function/property that is being called.
      If Me.IsArgumentInCallingRoutine(methodNumber, iRT) Then
        ' To determine the type of argument, use the fact that AddressOf is
        ' only applied to a method.  Thus we need to find the argument in
        ' the list of methods with the name given by term.  The AddressOf
        ' is then applied to the token methodNumber of that definition.
        id = iRT.Definition
        If Not IsNothing(id) Then
          ' methodNumber is one-based, hence the minus one, and must not exceed the number of
          ' declared parameters.
          If id.Arguments.ContentsCount >= methodNumber Then
            ad = CType(id.Arguments.Contents(methodNumber - 1), ArgumentDefinition)
            ' In C#, there is no AddressOf, instead you just give the
            ' function/method name without any arguments.  So, if the
            ' name is followed by any parentheses, we need to remove them.
            nt = Me.NextLogicalToken
            If Not IsNothing(nt) Then
              If nt.IsIdentifierReferenceToken Then
                CType(nt, IdentifierReferenceToken).OutputRightParenAfterToken = True
              End If
            End If
            Return "new " & ad.Type.ToCSharp & "("
          End If
        End If
      End If
      Return ""
    End Get
  End Property
End Class
