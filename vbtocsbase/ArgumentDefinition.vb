' Describes one parameter of a routine, built either from a range of source tokens or from a
' reflected ParameterInfo, and renders it as a C# parameter. Optional and ByRef are scanned out of
' the tokens, and ByRef becomes a C# ref prefix. The factory overrides make the base class create
' an ArgumentNameToken for the name and an ArgumentInitializerTokenCollection for the default
' value.
Option Explicit On 
Option Strict On

Imports System.Reflection
Imports System.Text
Public Class ArgumentDefinition
  Inherits VariableConstantDefinition

  Private m_IsOptional As Boolean
  Private m_IsByVal As Boolean

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
    MyBase.New(line, startIndex, endIndex)

    Dim i As Integer
    Dim t As Token

    ' A parameter counts as required and by value unless an Optional or ByRef token appears
    ' anywhere in its range.
    Me.IsOptional = False
    Me.IsByVal = True

    For i = startIndex To endIndex
      t = CType(line.Tokens.Contents(i), Token)
      If t.IsOptionalToken Then
        Me.IsOptional = True
      ElseIf t.IsByRefToken Then
        Me.IsByVal = False
      End If
    Next
  End Sub

  Public Sub New(ByVal pi As ParameterInfo)
    MyBase.New(pi)
    Me.IsOptional = pi.IsOptional
    ' A by-reference parameter's type reports IsByRef, and that alone decides ByVal here.
    Me.IsByVal = Not pi.ParameterType.IsByRef
  End Sub

  Protected Overrides Function CreateNameToken(ByVal t As Token) As VariableConstantNameToken
    Return New ArgumentNameToken(t)
  End Function

  Protected Overrides Function CreateValue(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantInitializerTokenCollection
    Return New ArgumentInitializerTokenCollection(tokens, startIndex, endIndex)
  End Function

  Protected Overrides Function CreateValue() As VariableConstantInitializerTokenCollection
    Return New ArgumentInitializerTokenCollection()
  End Function

  Protected Overrides ReadOnly Property GetNameIndex() As Integer
    Get
      Dim i As Integer
      Dim t As Token

      ' Skips leading Optional, ByRef and ByVal tokens, so for Optional ByVal x As Integer the
      ' index is that of x. If every token is a modifier, the loop ends with i at EndIndex + 1,
      ' which is returned.
      For i = Me.StartIndex To Me.EndIndex
        t = CType(Me.Line.Tokens.Contents(i), Token)
        ' Find the index of the first token in the definition
        ' that is neither an OptionalToken nor a ByRefToken.
        If Not t.IsOptionalToken And Not t.IsByRefOrByValToken Then
          Return i
        End If
      Next i
      Return i
    End Get
  End Property

  Public Property IsOptional() As Boolean
    Get
      Return m_IsOptional
    End Get
    Set(ByVal Value As Boolean)
      m_IsOptional = Value
    End Set
  End Property

  Public Property IsByVal() As Boolean
    Get
      Return m_IsByVal
    End Get
    Set(ByVal Value As Boolean)
      m_IsByVal = Value
    End Set
  End Property

  Public Overrides ReadOnly Property ToCSharp() As String
    Get
      Dim sb As New StringBuilder()

      If Not IsNothing(Me.Attributes) Then
        sb.Append(Me.Attributes.ToCSharp)
      End If
      If Not Me.IsByVal Then
        sb.Append("ref ")
      End If
      If Not IsNothing(Me.Type) Then
        ' Square brackets are removed from the type text; array shape comes only from
        ' ArrayDefinition.
        sb.Append(Replace(Replace(Me.Type.ToCSharp, "[", ""), "]", ""))
      End If
      If Not IsNothing(Me.ArrayDefinition) Then
        sb.Append(Me.ArrayDefinition.ToCSharp)
      End If
      sb.Append(" ")
      sb.Append(Me.Name.ToCSharp)
      Return sb.ToString
    End Get
  End Property

  Public Function DefaultValue() As String
    ' With no default value, the C# literal null is returned.
    If IsNothing(Me.Value) Then
      Return "null"
    End If
    Return Me.Value.ToCSharp
  End Function

  ''' <summary>
  ''' Builds the same layout as ToCSharp, but without attributes.
  ''' </summary>
  Public Function ToCSharpForExternalMethod() As String
    Dim s As String = ""
    Dim type As String
    If Not Me.IsByVal Then
      s = "ref "
    End If
    type = Replace(Me.Type.ToCSharp, "[", "")
    type = Replace(type, "]", "")
    s &= type
    If Not IsNothing(Me.ArrayDefinition) Then
      s &= Me.ArrayDefinition.ToCSharp
    End If
    s &= " " & Me.Name.ToCSharp

    Return s
  End Function

End Class
