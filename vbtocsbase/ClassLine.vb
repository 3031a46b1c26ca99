''' <summary>
''' Logical line for a VB class declaration that also acts as the class's definition, through
''' IClassDefinition, for name resolution and type queries. Match recognizes the line by a Class
''' keyword token. The constructor registers top-level classes with their namespace.
''' ResolveSuperclass must run before Superclass can return a declared base class, and ToCSharp
''' rebuilds the header from the modifiers, name, base class and interfaces.
''' </summary>
Public Class ClassLine
    Inherits TypeLine
    Implements IClassDefinition
#Region " Fields "

    ''' <summary>
    ''' Interfaces listed for the class; ToCSharp writes them after any base class.
    ''' </summary>
    Private m_Interfaces As InterfaceNameTokenCollection
    ''' <summary>
    ''' Base-class reference token. Nothing means no base was recorded, which Superclass treats as
    ''' System.Object.
    ''' </summary>
    Private m_SuperclassToken As SuperclassReferenceToken
    ''' <summary>
    ''' Created lazily by References, so that getter never returns Nothing, even after Nothing is
    ''' assigned.
    ''' </summary>
    Private m_References As TermCollection

#End Region 'Fields

#Region " Constructors "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)

        ' If any line in ContainingLines is a class line, the constructor returns early. A class
        ' nested in another class is therefore not added to the namespace's class collection.
        ' Otherwise the class is added only when a namespace definition exists.
        For Each logicalLine As LogicalLine In Me.ContainingLines
            If logicalLine.IsClassLine() Then
                Exit Sub
            End If
        Next

        If Not IsNothing(Me.NamespaceDefinition) Then
            Me.NamespaceDefinition.Classes.Add(Me)
        End If

    End Sub

#End Region 'Constructors

#Region " Properties "

    ''' <summary>
    ''' Shadows the base Arguments so that the same base collection is exposed under
    ''' IClassDefinition.
    ''' </summary>
    Public Shadows ReadOnly Property Arguments() As ArgumentDefinitionCollection Implements IClassDefinition.Arguments
        Get
            Return MyBase.Arguments
        End Get
    End Property

    Public Property References() As TermCollection Implements IClassDefinition.References
        Get
            If IsNothing(m_References) Then
                m_References = New TermCollection
            End If

            Return m_References
        End Get
        Set(ByVal Value As TermCollection)
            m_References = Value
        End Set
    End Property

#End Region

#Region " Shared Methods "

#End Region

#Region " Member Functions "

    Public Function IsTypeDefinition() As Boolean Implements IClassDefinition.IsTypeDefinition
        Return True
    End Function

    Public Function IsDefaultProperty() As Boolean Implements IClassDefinition.IsDefaultProperty
        Return False

    End Function

    ''' <summary>
    ''' True when this class has a DefaultProperty or any class up its superclass chain reports one.
    ''' The walk ends when Superclass returns Nothing, for example for a base name that has not been
    ''' resolved.
    ''' </summary>
    Public Function IsTypeWithDefaultProperty() As Boolean Implements IClassDefinition.IsTypeWithDefaultProperty
        If Not IsNothing(DefaultProperty) Then Return True

        Dim c As IClassDefinition = Superclass
        Do While Not IsNothing(c)
            If c.IsTypeWithDefaultProperty Then Return True
            c = c.Superclass
        Loop

        Return False

    End Function

    ''' <summary>
    ''' Three cases. With no base token, the result is an ExternalType for System.Object. With a
    ''' token whose Definition is still Nothing, the result is Nothing. With a resolved
    ''' ClassNameToken, the result is the ClassLine that declares it; any other definition is cast
    ''' to IClassDefinition.
    ''' </summary>
    Public ReadOnly Property Superclass() As IClassDefinition Implements IClassDefinition.Superclass
        Get
            If IsNothing(SuperclassToken) Then
                Return New ExternalType(GetType(Object))
            Else
                If IsNothing(SuperclassToken.Definition) Then
                    Return Nothing
                Else
                    If SuperclassToken.Definition.IsClassNameToken Then
                        Dim ct As ClassNameToken = CType(SuperclassToken.Definition, ClassNameToken)
                        Dim l As ClassLine = CType(ct.LogicalLine, ClassLine)
                        Return l
                    Else
                        Return CType(SuperclassToken.Definition, IClassDefinition)
                    End If
                End If
            End If
        End Get

    End Property

    Public Property SuperclassToken() As SuperclassReferenceToken
        Get
            Return m_SuperclassToken
        End Get
        Set(ByVal Value As SuperclassReferenceToken)
            m_SuperclassToken = Value
        End Set
    End Property

    Public Property Interfaces() As InterfaceNameTokenCollection
        Get
            Return m_Interfaces
        End Get
        Set(ByVal Value As InterfaceNameTokenCollection)
            m_Interfaces = Value
        End Set
    End Property

#Region " Member Functions "
    Public Overrides Function IsClassLine() As Boolean
        Return True
    End Function

    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(ClassToken)
        End Get
    End Property


    ''' <summary>
    ''' Factory overrides that give a class line class-specific modifier and name tokens. Superclass
    ''' depends on the resulting name token's IsClassNameToken.
    ''' </summary>
    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New ClassModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New ClassNameToken(t)
    End Function
#End Region

#End Region


#Region " Shared Methods "

    ''' <summary>
    ''' True when the line has at least one logical token and any of its tokens, in any position, is
    ''' a ClassToken.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False
            If u.Tokens.AnyTokenIs(GetType(ClassToken)) Then Return True
            Return False
        End Get
    End Property

#End Region

#Region " Member Functions "

    ''' <summary>
    ''' Asks the base token to resolve its identifier, so that Superclass can see its Definition. A
    ''' class with no base token is left as it is.
    ''' </summary>
    Public Sub ResolveSuperclass()
        If Not IsNothing(SuperclassToken) Then
            SuperclassToken.ResolveIdentifier(True)
        End If
    End Sub

    ''' <summary>
    ''' Term resolution is passed to the class's name token.
    ''' </summary>
    Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "") As Boolean Implements IClassDefinition.ResolveTerm
        Get
            Return Me.Name.ResolveTerm(term, identifier)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Built from the base text, the modifiers, "class" and the name, then the base class and
    ''' interfaces joined by ":" and ",". For example, modifiers public, name Foo, base Bar and
    ''' interface IBaz give "public class Foo : Bar, IBaz".
    ''' </summary>
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim s As New System.Text.StringBuilder()
            s.Append(MyBase.ToCSharp)
            Dim modifierText As String = Me.Modifiers.ToCSharp
            If modifierText.Length > 0 Then
                s.Append(modifierText & " ")
            End If
            s.Append("class " & CType(Me.Name, IdentifierToken).ToCSharp)
            Dim arrToken As New ArrayList()
            ' A base whose C# text is Object is skipped, so no explicit ": Object" is written.
            If Not IsNothing(Me.SuperclassToken) AndAlso Me.SuperclassToken.ToCSharp <> "Object" Then
                arrToken.Add(Me.SuperclassToken)
            End If
            If Not IsNothing(Me.Interfaces) Then
                For Each i As InterfaceReferenceToken In Me.Interfaces.Contents
                    arrToken.Add(i)
                Next
            End If
            Dim isFirst As Boolean = True
            For Each t As Token In arrToken
                If isFirst Then
                    s.Append(" : " & t.ToCSharp)
                    isFirst = False
                Else
                    s.Append(", " & t.ToCSharp)
                End If
            Next

            Return s.ToString
        End Get
    End Property

#Region " IClassDefinition Members "

    Public ReadOnly Property Self() As VBConverterObject Implements IClassDefinition.Self
        Get
            Return Me
        End Get
    End Property

    Public Overrides Property Type() As IIdentifierDefinition Implements IClassDefinition.Type
        Get
            Return MyBase.Type
        End Get
        Set(ByVal Value As IIdentifierDefinition)
            MyBase.Type = Value
        End Set
    End Property

    ''' <summary>
    ''' Terms stores nothing: the getter returns Nothing and any assigned value is dropped.
    ''' </summary>
    Public Property Terms() As TermCollection Implements IClassDefinition.Terms
        Get
            Return Nothing
        End Get
        Set(ByVal Value As TermCollection)
        End Set
    End Property

    Public Overrides Property Id() As Integer Implements IClassDefinition.Id
        Get
            Return MyBase.Id
        End Get
        Set(ByVal Value As Integer)
            MyBase.Id = Value
        End Set
    End Property

    Public ReadOnly Property IsArray() As Boolean Implements IClassDefinition.IsArray
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' These overrides pass through to the base line so that the inherited answers also satisfy
    ''' IClassDefinition.
    ''' </summary>
    Public Overrides Function IsClassNameToken() As Boolean Implements IClassDefinition.IsClassNameToken
        Return MyBase.IsClassNameToken()
    End Function

    Public Function IsMethod() As Boolean Implements IClassDefinition.IsMethod
        Return False
    End Function

    Public Overrides Function IsRoutineNameToken() As Boolean Implements IClassDefinition.IsRoutineNameToken
        Return MyBase.IsRoutineNameToken()
    End Function

    Public Overrides Function IsVariableNameToken() As Boolean Implements IClassDefinition.IsVariableNameToken
        Return MyBase.IsVariableNameToken()
    End Function

    Public ReadOnly Property ModuleName() As String Implements IClassDefinition.ModuleName
        Get
            Return ""
        End Get
    End Property

    Public Overrides Function Description() As String Implements IClassDefinition.Description
        Return MyBase.Description()
    End Function

#End Region
End Class
