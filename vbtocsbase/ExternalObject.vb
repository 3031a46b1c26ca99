' Base for definitions that come from reflected code rather than from parsed source. It implements
' the identifier-definition interface with neutral defaults: no arguments, no terms, not a method,
' array or variable, and no resolution. Subclasses such as ExternalAssembly and ExternalMemberInfo
' override the members that reflection can answer. References is the one piece of real state; it
' is created on first read so that callers can add to it without a null check.
Imports vbtocsbase.ModResolutionTypes.ResolutionType

Public MustInherit Class ExternalObject
    Inherits VBConverterObject
    Implements IIdentifierDefinition
#Region "IIdentifierDefinition"
    Public Overloads Overridable ReadOnly Property Arguments() As ArgumentDefinitionCollection Implements IIdentifierDefinition.Arguments
        Get
            Return New ArgumentDefinitionCollection
        End Get
    End Property
    ''' <summary>
    ''' Assigning Nothing makes the next read create a fresh empty collection.
    ''' </summary>
    Public Property References() As TermCollection Implements IIdentifierDefinition.References
        Get
            If IsNothing(m_References) Then m_References = New TermCollection
            Return m_References
        End Get
        Set(ByVal Val As TermCollection)
            m_References = Val
        End Set
    End Property
    Private m_References As TermCollection
    ''' <summary>
    ''' Forwards to the base Id so that the interface and the base class share one value.
    ''' </summary>
    Public Overloads Overrides Property Id() As Integer Implements IIdentifierDefinition.Id
        Get
            Return MyBase.Id
        End Get
        Set(ByVal Val As Integer)
            MyBase.Id = Val
        End Set
    End Property
    Public Overrides Function IsExternalObject() As Boolean
        Return True
    End Function
    Public Overloads Overrides Function IsClassNameToken() As Boolean Implements IIdentifierDefinition.IsClassNameToken
        Return MyBase.IsClassNameToken
    End Function
    ''' <summary>
    ''' Nothing by default, and assignments are discarded. ExternalMemberInfo overrides this with
    ''' the member's name.
    ''' </summary>
    Public Overridable Property Terms() As TermCollection Implements IIdentifierDefinition.Terms
        Get
            Return Nothing
        End Get
        Set(ByVal Val As TermCollection)
        End Set
    End Property

    ''' <summary>
    ''' The object stands as its own type unless a subclass says otherwise. The setter does nothing.
    ''' </summary>
    Public Overridable Property Type() As IIdentifierDefinition Implements IIdentifierDefinition.Type
        Get
            Return Me
        End Get
        Set(ByVal Value As IIdentifierDefinition)

        End Set
    End Property

    ''' <summary>
    ''' This class never reports itself as a variable name.
    ''' </summary>
    Public Overloads Overrides Function IsVariableNameToken() As Boolean Implements IIdentifierDefinition.IsVariableNameToken
        Return False
    End Function

    Public Overridable ReadOnly Property ModuleName() As String Implements IIdentifierDefinition.ModuleName
        Get
            Return ""
        End Get
    End Property
    Public Overridable Function IsMethod() As Boolean Implements IIdentifierDefinition.IsMethod
        Return False
    End Function


    ''' <summary>
    ''' Implements IsRoutineNameToken with the base routine-name test.
    ''' </summary>
    Public Overloads Overrides Function IsRoutineNameToken() As Boolean Implements IIdentifierDefinition.IsRoutineNameToken
        Return MyBase.IsRoutineNameToken
    End Function

    Public Overridable ReadOnly Property IsArray() As Boolean Implements IIdentifierDefinition.IsArray
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Shadows the base ResolveTerm and resolves nothing. ExternalAssembly and ExternalMemberInfo
    ''' override it to bind terms to reflected types or members.
    ''' </summary>
    Public Overridable Shadows ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "") As Boolean Implements IIdentifierDefinition.ResolveTerm
        Get
            Return False
        End Get
    End Property
    Public Overridable Function Description() As String Implements IIdentifierDefinition.Description
        Return ""
    End Function
    ''' <summary>
    ''' Default-property questions are answered false unless a subclass knows better from
    ''' reflection.
    ''' </summary>
    Public Overridable Function IsDefaultProperty() As Boolean Implements IIdentifierDefinition.IsDefaultProperty
        Return False
    End Function
    Public Overridable Function IsTypeWithDefaultProperty() As Boolean Implements IIdentifierDefinition.IsTypeWithDefaultProperty
        Return False
    End Function
    Public Overridable Function IsTypeDefinition() As Boolean Implements IIdentifierDefinition.IsTypeDefinition
        Return False
    End Function
#End Region

End Class
