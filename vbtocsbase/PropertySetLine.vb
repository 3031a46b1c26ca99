' Parses a property's Set line and writes it as C#. Parse records the optional parameter name and
' type from the parentheses and gives the name a VariableDefinition covering that span. ToCSharp
' looks at the enclosing PropertyLine: if it converts to a C# property, the line becomes the set
' accessor keyword; otherwise it becomes a void SetName method whose parameters are the property's
' arguments followed by the value parameter.
Imports System.Text

Public Class PropertySetLine
    Inherits PropertyGetOrSetLine

#Region "Constructors"
    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region

#Region "Factory Members"
    ''' <summary>
    ''' Name declared inside Set(...); it stays Nothing when the line is just Set.
    ''' </summary>
    Private m_VariableName As VariableNameToken
    Public Property VariableName() As VariableNameToken
        Get
            Return Me.m_VariableName
        End Get
        Set(ByVal Value As VariableNameToken)
            Me.m_VariableName = Value
        End Set

    End Property

    ''' <summary>
    ''' Explicit type from the Set parentheses, or Nothing when no As was found there.
    ''' </summary>
    Private m_TypeName As IdentifierReferenceToken
    Public Property TypeName() As IdentifierReferenceToken
        Get
            Return Me.m_TypeName
        End Get
        Set(ByVal Value As IdentifierReferenceToken)
            Me.m_TypeName = Value
        End Set
    End Property

    ''' <summary>
    '''True if the UndefinedLine contains the required Tokens to make this class.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            If u.FirstLogicalToken.IsSetToken() Then Return True
            Return False
        End Get
    End Property
#End Region


    Public Overrides Function IsPropertySetLine() As Boolean
        Return True
    End Function

    Protected Overrides Function Parse() As Boolean
        Dim At, VariableStart, VariableEnd, TypeStart, TypeEnd As Integer

        'see if this is a sub-Set statement
        If Me.LogicalTokenCount = 1 Then
            ' no fine details to be parsed in the line
            Return True
        End If

        ' Anything other than "(" after Set makes the parse fail.
        If Not Me.SecondLogicalToken.IsLeftParenToken Then Return False

        '---------------------------------------------
        'Find the variable details
        '---------------------------------------------
        If Not Me.ThirdLogicalToken.IsByValToken Then
            ' The parameter name is the third token, or the fourth when ByVal comes first.
            Me.VariableName = New VariableNameToken(Me.ThirdLogicalToken)
            VariableStart = Me.ThirdLogicalToken.LogicalLineIndex
        Else
            Me.VariableName = New VariableNameToken(Me.FourthLogicalToken)
            VariableStart = Me.FourthLogicalToken.LogicalLineIndex
        End If
        VariableEnd = VariableStart

        '---------------------------------------------
        'Find the type details
        '---------------------------------------------
        'Find the "As" and whether there is a type
        If Not Me.FifthLogicalToken.IsAsToken Then
            Me.TypeName = Nothing
            TypeStart = VariableStart
        Else 'there is a type being specified here; this means that the getter and setter don't provide the type so any modifiers need to come to this line.
            ' With Set(ByVal v As Integer), the fifth token is As and the sixth, Integer, becomes
            ' TypeName.
            Me.TypeName = New IdentifierReferenceToken(SixthLogicalToken)
            TypeStart = SixthLogicalToken.LogicalLineIndex
        End If
        TypeEnd = TypeStart

        ' The definition spans from the name to the type token, or covers just the name when there
        ' is no type.
        Me.VariableName.Definition = New VariableDefinition(Me, VariableStart, TypeEnd)

        Return True
    End Function


#Region "Code Generation"
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim ArgumentString As String
            Dim Modifiers As String
            Dim PL As PropertyLine
            Dim Result As StringBuilder

            PL = Me.ContainingPropertyLine

            ' The enclosing C# property supplies everything else, so only the accessor keyword is
            ' returned.
            If PL.ShouldConvertToCSharp Then Return "set"

            ' Forced before the modifiers are read, so that a module's property gets static on its
            ' setter method.
            PL.ForceSharedIfInModule()

            ArgumentString = PL.Arguments.ToCSharp
            Modifiers = PL.Modifiers.ToCSharp


            Result = New StringBuilder


            If Modifiers <> "" Then
                Result.Append(Modifiers)
                Result.Append(" ")
            End If

            If Not IsNothing(Me.VariableName) Then
                If ArgumentString <> "" Then
                    ArgumentString = ArgumentString & ", "
                End If

                ' The parameter type is chosen in this order: the Set line's own As type, then the
                ' property's type, then object.
                If IsNothing(Me.TypeName) Then
                    If Not IsNothing(PL.Type) Then
                        ArgumentString = ArgumentString & PL.Type.ToCSharp()
                    Else
                        ArgumentString = ArgumentString & "object"
                    End If
                Else
                    ArgumentString = ArgumentString & Me.TypeName.ToCSharp()
                End If
                ' For a property whose arguments render as "int i" and a TypeName that renders as
                ' string, with parameter v, ArgumentString becomes "int i, string v".
                ArgumentString = ArgumentString + " " + Me.VariableName.ToCSharp()

            Else
                If ArgumentString <> "" Then
                    ArgumentString = ArgumentString & ", "
                End If
                ' Without a parameter name, the value parameter is called "value" and has the
                ' property's type.
                ArgumentString += PL.Type.ToCSharp & " value"

            End If


            ' The method name is Set followed by the property name, for example SetItem for Item.
            Result.Append("void Set")
            Result.Append(PL.Name.ToCSharp())

            Result.Append("(")
            Result.Append(ArgumentString)
            Result.Append(")")
            Return Result.ToString

        End Get
    End Property
#End Region

End Class
