' Recognizes and emits a Function declaration line as a C# method signature. Match accepts a line
' with a Function token anywhere on it. The base routine parser builds its modifiers and name
' through the two factory overrides. ToCSharp adjusts the modifiers first, then writes static
' variables, the modifiers, extern, the return type, the name and the arguments. It either ends
' with a semicolon or opens a body, and the body can declare a returnValue variable.
Imports System.Text

Public Class FunctionLine
    Inherits RoutineLineAbstract
    ''' <summary>
    ''' When True and a return type exists, the opened body starts with a returnValue local of that
    ''' type.
    ''' </summary>
    Private m_GenerateReturnVariable As Boolean

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Property GenerateReturnVariable() As Boolean
        Get
            GenerateReturnVariable = m_GenerateReturnVariable
        End Get
        Set(ByVal Value As Boolean)
            m_GenerateReturnVariable = Value
        End Set
    End Property

    ''' <summary>
    ''' The base class searches the line for this token type to locate the routine.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(FunctionToken)
        End Get
    End Property

    ''' <summary>
    ''' Gives the shared routine parser a modifier collection of the function kind for the given
    ''' token range.
    ''' </summary>
    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New FunctionModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New FunctionNameToken(t)
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False
            ' Any Function token anywhere on the line makes it match.
            If u.Tokens.AnyTokenIs(GetType(FunctionToken)) Then Return True
            Return False
        End Get
    End Property

    Public Overrides Function IsFunctionLine() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim result As New StringBuilder
            ' The modifier adjustments must come before Modifiers.ToCSharp is read; otherwise a
            ' forced shared or public modifier would be left out of the text.
            ForceSharedIfInModule()
            Modifiers.ForcePublicIfNoVisibilitySpecified()
            If Me.IsExternalRoutine Then
                Modifiers.ForceShared()
            End If

            ' Static variables of the routine are written ahead of the signature.
            result.Append(StaticVariablesToCSharp())

            Dim modifiersString As String = Modifiers.ToCSharp

            Dim argumentsString As String = ""

            If modifiersString.Length > 0 Then
                result.Append(modifiersString & " ")
            End If

            ' The space before extern is added only when text is already present.
            If result.Length > 0 Then
                If Me.IsExternalRoutine Then
                    result.Append(" extern ")
                End If
            Else
                If Me.IsExternalRoutine Then
                    result.Append("extern ")
                End If
            End If

            If Not IsNothing(Arguments) Then
                argumentsString = Arguments.ToCSharp
            End If

            ' Without a declared return type the method returns object; an array definition is
            ' appended directly after the type name.
            If Not IsNothing([Type]) Then
                result.Append([Type].ToCSharp)
                If Not IsNothing(ArrayDefinition) Then
                    result.Append(ArrayDefinition.ToCSharp)
                End If
                result.Append(" ")
            Else
                result.Append("object ")
            End If

            result.Append(Name.ToCSharp & "(" & argumentsString & ")")

            ' Abstract, interface and extern methods have no body, so they end with a semicolon;
            ' any other method opens its body with a brace.
            If Modifiers.IsMustOverride Or IsInterfaceMemberLine Or Me.IsExternalRoutine Then
                result.Append(";")
            Else
                result.Append(vbCrLf & "{")
                If Me.GenerateReturnVariable And Not IsNothing(Type) Then
                    result.Append(vbCrLf & Type.ToCSharp & " returnValue;")
                End If
            End If
            Return result.ToString

        End Get
    End Property

    ''' <summary>
    ''' ToCSharp already writes the opening brace itself, so none is added after the line.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function ReturnTypeRequired() As Boolean
        Return True
    End Function

End Class 'FunctionLine
