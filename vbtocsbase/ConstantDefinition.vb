''' <summary>
''' Models one constant definition covering a token range of a logical line. It overrides the
''' VariableConstantDefinition hooks so that the name becomes a ConstantNameToken and the
''' initializer becomes a ConstantExpressionTokenCollection. ToCSharp then builds a C# const
''' declaration from the attributes, the type, any array definition, the name and the value, and
''' infers the type from the value when there is no As clause.
''' </summary>
Public Class ConstantDefinition
    Inherits VariableConstantDefinition

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(line, startIndex, endIndex)
    End Sub

    Protected Overrides Function CreateNameToken(ByVal t As Token) As VariableConstantNameToken
        Return New ConstantNameToken(t)
    End Function

    ''' <summary>
    ''' The initializer tokens from startIndex to endIndex are wrapped as a constant expression. The
    ''' parameterless overload below gives an empty one.
    ''' </summary>
    Protected Overrides Function CreateValue(ByVal tokens As TokenCollection, _
        ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantInitializerTokenCollection
        Return New ConstantExpressionTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected Overrides Function CreateValue() As VariableConstantInitializerTokenCollection
        Return New ConstantExpressionTokenCollection
    End Function

    ''' <summary>
    ''' The constant's name is the first token of the definition range.
    ''' </summary>
    Protected Overrides ReadOnly Property GetNameIndex() As Integer
        Get
            Return StartIndex
        End Get
    End Property

    ''' <summary>
    ''' A C# const must have an initializer, so a value is always required.
    ''' </summary>
    Protected Overrides ReadOnly Property ValueRequired() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' With no As clause, Const MAX = 42 gives "const long MAX = 42;", and 1.5 gives double and
    ''' True gives bool.
    ''' </summary>
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim s As New System.Text.StringBuilder
            If Not IsNothing(Attributes) Then
                s.Append(Attributes.ToCSharp)
            End If
            s.Append("const ")
            If Not IsNothing(Type) Then
                ' Brackets are stripped from the type text.
                s.Append(Replace(Replace(Type.ToCSharp, "[", ""), "]", ""))
            ElseIf Not IsNothing(Value) Then
                ' Inference looks at the converted value text. A leading double quote gives string
                ' and a leading single quote gives char. For example, "-3" fails the double test
                ' because it has no dot, so it reaches long through its leading minus.
                Dim firstChar As String = Left(Value.ToCSharp, 1)
                If firstChar = """" Then
                    s.Append("string")
                ElseIf firstChar = "'" Then
                    s.Append("char")
                ElseIf Value.ToCSharp = "true" Or Value.ToCSharp = "false" Then
                    s.Append("bool")
                ElseIf IsNumeric(Value.ToCSharp) AndAlso InStr(Value.ToCSharp, ".") > 0 Then
                    s.Append("double")
                ElseIf IsNumeric(Left(Value.ToCSharp, 1)) Or firstChar = "-" Then
                    s.Append("long")
                End If
            End If
            ' The array definition text goes straight after the type and before the name.
            If Not IsNothing(ArrayDefinition) Then
                s.Append(ArrayDefinition.ToCSharp)
            End If
            s.Append(" ")
            s.Append(Name.ToCSharp)
            If Not IsNothing(Value) Then
                s.Append(" = ")
                s.Append(Value.ToCSharp)
            End If
            s.Append(";")
            Return s.ToString
        End Get
    End Property

End Class
