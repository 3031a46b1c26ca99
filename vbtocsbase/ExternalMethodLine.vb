''' <summary>
''' Abstract Declare statement line converted into a C# DllImport extern method. Parse finds the
''' Declare, charset, Lib, Alias and parenthesis tokens and fills the clause properties, while a
''' subclass supplies the name token and the return type. ToCSharp then assembles the attribute,
''' modifiers, signature and arguments from those properties. Building from an undefined line flags
''' the source file as needing interop services.
''' </summary>
Public MustInherit Class ExternalMethodLine
    Inherits NonAggregateLogicalLine
#Region "Public Properties"
    Protected MustOverride ReadOnly Property NameToken() As ExternalMethodNameToken
    Public Property Name() As ExternalMethodNameToken
    Public Property Modifiers() As ExternalMethodModifierTokenCollection
    Public Property CharsetModifier() As CharsetModifierToken
    Public Property Arguments() As ArgumentDefinitionCollection
    Public Property LibraryName() As ExternalMethodLibToken
    Public Property AliasName() As ExternalMethodAliasToken
    Public Overridable Shadows ReadOnly Property IsSub() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overridable Shadows ReadOnly Property IsFunction() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region
#Region "Constructors"
    Public Sub New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        ' The emitted DllImport attribute and CharSet values come from
        ' System.Runtime.InteropServices, so the owning file is flagged as soon as the line is
        ' constructed.
        ul.File.NeedsInteropServices = True
    End Sub
    Public Shared Function TestFunction() As Boolean
        Return True
    End Function
#End Region
#Region "Parse"
    ''' <summary>
    ''' Any Declare token on a non-empty line matches, whether the statement is a Sub or a Function.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False
            If u.Tokens.AnyTokenIs(GetType(DeclareToken)) Then Return True
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Every clause is cleared first so that a failed or repeated parse leaves no stale values from
    ''' an earlier run.
    ''' </summary>
    Protected Overrides Function Parse() As Boolean
        Me.Name = Nothing
        Me.Modifiers = Nothing
        Me.Arguments = Nothing
        Me.CharsetModifier = Nothing
        Me.LibraryName = Nothing
        Me.AliasName = Nothing

        ' Declare [charsetModifier] [Sub | Function] Name Lib "libName" [Alias "aliasName"] Arglist 
        ' --------- ----------------- -----------                --------                     -------
        '  MODIFIERS    CHARSETMODIFIER   NAME                     LIBNAME                           ARGLIST
        '                                                LIBCLAUSE            ALIASCLAUSE

        Dim declarePos As Integer, libPos As Integer, aliasPos As Integer, leftParenPos As Integer, rightParenPos As Integer

        declarePos = Me(GetType(DeclareToken), 0)
        If declarePos = -1 Then Return False

        ' Tokens before Declare are the modifiers, e.g. Private Declare gives just Private. When
        ' Declare comes first, the range ends before it starts.
        Me.Modifiers = New ExternalMethodModifierTokenCollection(Me.Tokens, Me.FirstLogicalToken.LogicalLineIndex, declarePos - 1)

        ' A charset keyword is recognized only when it directly follows Declare.
        If Me.Tokens.Contents(declarePos + 1).IsCharsetModifierToken Then
            Me.CharsetModifier = Me.Tokens.Contents(declarePos + 1)
        End If

        Me.Name = Me.NameToken
        If Me.Name Is Nothing Then Return False

        ' Lib is required, and the library string is the very next token.
        libPos = Me(GetType(LibToken), 0)
        If libPos = -1 Then Return False
        Me.LibraryName = New ExternalMethodLibToken(Me.Tokens.Contents(libPos + 1))

        ' Alias is optional. When present, the entry point string is the next token.
        aliasPos = Me(GetType(AliasToken), 0)
        If aliasPos <> -1 Then
            Me.AliasName = New ExternalMethodAliasToken(Me.Tokens.Contents(aliasPos + 1))
        End If

        ' The argument range runs from the first left parenthesis to the last right parenthesis,
        ' so parentheses nested inside parameter declarations stay inside the range.
        leftParenPos = Me(GetType(LeftParenToken), 0)
        If leftParenPos = -1 Then Return False
        rightParenPos = Me.IndexOfLastTokenType(GetType(RightParenToken))
        If rightParenPos = -1 Then Return False

        ' Adjacent parentheses mean there are no parameters. For example, positions 8 and 9 return
        ' here with Arguments still Nothing, and the output gets an empty parameter list.
        If leftParenPos = rightParenPos - 1 Then Return True

        Me.Arguments = New ArgumentDefinitionCollection(Me, leftParenPos + 1, rightParenPos - 1)
        Return True
    End Function
#End Region
#Region "ToCSharp"
    Protected MustOverride Function CSharpReturnType() As String
    ''' <summary>
    ''' Puts CLSCompliant(false) on its own line when the arguments report non-compliant types. No
    ''' arguments means no attribute.
    ''' </summary>
    Private Function ClsCompliantAttribute() As String
        If Not IsNothing(Me.Arguments) Then
            If Me.Arguments.IsClsCompliant() = False Then Return "[CLSCompliant(false)]" + vbCrLf
        End If
        Return ""
    End Function
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim s As String, argument As ArgumentDefinition, argumentCounter As Integer

            ' Output is the optional compliance line, then the DllImport line, then the signature:
            ' modifiers, static extern, return type, name and the comma-separated C# arguments.
            s = ClsCompliantAttribute()

            s += "[DllImport(" & DirectCast(Me.LibraryName, StringToken).ToCSharp & ""

            If Not IsNothing(Me.AliasName) Then
                s += ",EntryPoint=" & DirectCast(Me.AliasName, StringToken).ToCSharp & ""
            End If

            ' ExactSpelling and SetLastError are always written as true. The charset falls back to
            ' Ansi when the Declare has no charset modifier.
            s &= ", ExactSpelling=true"

            If Not IsNothing(Me.CharsetModifier) Then
                s &= ", CharSet=CharSet." & Me.CharsetModifier.ToCSharp
            Else
                s &= ", CharSet=CharSet.Ansi"
            End If

            s &= ", SetLastError=true)]" & vbCrLf

            ' ForcePublicIfNoVisibilitySpecified is applied to the collection before conversion.
            ' When the collection is Nothing, public is written instead.
            If Not IsNothing(Me.Modifiers) Then
                Me.Modifiers.ForcePublicIfNoVisibilitySpecified()
                s += Modifiers.ToCSharp & " "
            Else
                s += "public "
            End If

            s &= "static extern " & Me.CSharpReturnType() & " "
            s &= Me.Name.ToCSharp & "("

            ' The counter only decides whether a comma separator goes before each argument.
            argumentCounter = 0
            If Not IsNothing(Me.Arguments) Then
                For Each argument In Me.Arguments.Contents
                    If argumentCounter = 0 Then
                        s &= argument.ToCSharp
                    Else
                        s &= ", " & argument.ToCSharp
                    End If
                    argumentCounter += 1
                Next
            End If
            s &= ");"

            Return s
        End Get
    End Property
#End Region
End Class
