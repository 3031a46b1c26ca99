' Recognises a VB Property declaration line and writes its C# header. Through the factory
' overrides, it tells the base routine-line parser that the identifying keyword is Property and
' which modifier and name token classes to build. ShouldConvertToCSharp decides whether the Get
' and Set lines inside become C# accessors or, for a parameterized non-default property, separate
' methods. ToCSharp emits either a complete abstract or interface declaration with get;/set;
' stubs, or just the header and opening brace.
Imports System.Text

Public Class PropertyLine
    Inherits RoutineLineAbstract

#Region "Constructors"
    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region

#Region "Factory Members"
    Protected Overrides ReadOnly Property IdentifyingTokenType() As Type
        Get
            Return GetType(PropertyToken)
        End Get
    End Property

    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New PropertyModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New PropertyNameToken(t)
    End Function

    Public Overrides Function IsPropertyLine() As Boolean
        Return True
    End Function


    ''' <summary>
    '''True if the UndefinedLine contains the required Tokens to make this class.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            ' Any Property token anywhere on the line counts, so modifiers such as Public or
            ' Default may come before it.
            If u.Tokens.AnyTokenIs(GetType(PropertyToken)) Then Return True
            Return False
        End Get
    End Property
#End Region


    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get

    End Property

    ''' <summary>
    ''' A Default property becomes a C# indexer, a property without arguments becomes a plain
    ''' property, and interface members also stay properties. Any other property with arguments gets
    ''' method-style Get and Set lines instead.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldConvertToCSharp() As Boolean
        Get
            If Me.Modifiers.IsDefault Then Return True
            If Me.Arguments.ContentsCount = 0 Then Return True 'solves problem of single property that is falsely recognized as dimensioned.  
            If Me.IsInterfaceMemberLine() Then Return True
            Return False
        End Get
    End Property


#Region "Code Generation"
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim Result As New StringBuilder
            Dim Modifiers As String
            Dim Arguments As String = ""

            ' Both modifier adjustments happen before Modifiers.ToCSharp is read, so that static
            ' and public appear in the output.
            Me.ForceSharedIfInModule()

            Me.Modifiers.ForcePublicIfNoVisibilitySpecified()

            Result.Append(Me.StaticVariablesToCSharp)
            Modifiers = Me.Modifiers.ToCSharp

            If IsNothing(Modifiers) Then
                Modifiers = ""
            ElseIf Modifiers.Length > 0 Then
                Result.Append(Modifiers & " ")
            End If

            If Not IsNothing(Me.Type) Then
                Result.Append(Me.Type.ToCSharp())
                Result.Append(" ")
            End If


            ' A Default property is written as this[args], C#'s indexer form, and its name is
            ' dropped.
            If Me.Modifiers.IsDefault Then
                Result.Append("this[")
                Result.Append(Me.Arguments.ToCSharp)
                Result.Append("]")

            Else
                Result.Append(Me.Name.ToCSharp())
            End If

            ' Abstract and interface properties have no body, so the whole declaration with its
            ' accessor stubs is returned from this branch.
            If Me.Modifiers.IsMustOverride Or Me.IsInterfaceMemberLine Then
                If Me.Modifiers.IsReadOnly Then
                    If Not IsNothing(Me.Arguments) Then
                        Arguments = Me.Arguments.ToCSharp
                    End If
                    ' A read-only abstract or interface property with arguments is replaced by a
                    ' method signature ending in ';', discarding everything appended so far. For
                    ' example, ReadOnly Item(i) As String becomes roughly "<modifiers> string
                    ' Item(<args>);".
                    If Arguments <> "" Then
                        Result = New StringBuilder
                        Result.Append(Me.Modifiers.ToCSharp)
                        Result.Append(" ")
                        If Not IsNothing(Me.Type) Then
                            Result.Append(Me.Type.ToCSharp())
                        End If
                        If Not IsNothing(Me.ArrayDefinition) Then
                            Result.Append(Me.ArrayDefinition.ToCSharp())
                        End If

                        Result.Append(" ")

                        Result.Append(Me.Name.ToCSharp())
                        Result.Append("(")
                        Result.Append(Arguments)
                        Result.Append(");")
                        ' Collapses the double space left when the modifiers render as empty.
                        Result.Replace("  ", " ")
                        Return Result.ToString
                    Else
                        Result.Append("{")
                        Result.Append(vbCrLf)
                        Result.Append("get;")
                    End If

                ElseIf Me.Modifiers.IsWriteOnly Then
                    Result.Append(vbCrLf)
                    Result.Append("{")
                    Result.Append(vbCrLf)
                    Result.Append("set;")
                Else
                    Result.Append("{")
                    Result.Append(vbCrLf)
                    Result.Append("get;")
                    Result.Append(vbCrLf)
                    Result.Append("set;")
                End If
                Result.Append(vbCrLf)
                Result.Append("}")
                Return Result.ToString

            Else
                ' Otherwise only the header and opening brace are produced, and the lines that
                ' follow supply the body.
                Result.Append(vbCrLf)
                Result.Append("{")
                Return Result.ToString
            End If

        End Get
    End Property

    Protected Overrides Function ReturnTypeRequired() As Boolean
        Return True
    End Function

#End Region

End Class
