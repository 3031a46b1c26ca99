''' <summary>
''' Wraps a reflection System.Type so that identifiers can be resolved against compiled types.
''' ResolveTerm passes a term's text to GetExternalObject, which first tries the text as a type name
''' and then as a member of the wrapped type, and wraps a hit as an ExternalType or an
''' ExternalMemberInfo. As an IClassDefinition it exposes its base type through Superclass, and
''' IsTypeWithDefaultProperty walks upward through that chain. In C# output the type is written by
''' its full reflection name.
''' </summary>
Public Class ExternalType
    Inherits ExternalObject
    Implements IClassDefinition

#Region " declarations "
    ''' <summary>
    ''' Every property reads this reflection type; it stays Nothing after the parameterless
    ''' constructor, so it must be assigned before any member that reads it is used.
    ''' </summary>
    Public m_Type As System.Type
#End Region 'declarations

#Region " methods "
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As System.Type)
        MyBase.New()
        m_Type = t
    End Sub

    ''' <summary>
    ''' Copies only the wrapped System.Type reference, so both objects then describe the same
    ''' reflection type.
    ''' </summary>
    Public Sub New(ByVal e As ExternalType)
        MyBase.New()
        Me.m_Type = e.m_Type
    End Sub
#End Region 'methods

#Region " properties "
    Public Overrides Function IsExternalType() As Boolean
        Return True
    End Function

    Public ReadOnly Property Name() As String
        Get
            Return m_Type.Name
        End Get
    End Property

    Public ReadOnly Property FullName() As String
        Get
            Return m_Type.FullName
        End Get
    End Property

    ''' <summary>
    ''' Each read wraps BaseType in a new ExternalType; it returns Nothing when reflection reports
    ''' no base type, as for System.Object or an interface.
    ''' </summary>
    Public ReadOnly Property Superclass() As IClassDefinition Implements IClassDefinition.Superclass
        Get
            If IsNothing(m_Type.BaseType) Then
                Superclass = Nothing
            Else
                Superclass = New ExternalType(m_Type.BaseType)
            End If
        End Get
    End Property

    Public ReadOnly Property GetExternalObject(ByVal t As IdentifierToken, Optional ByVal startingTerm As Integer = 0, Optional ByVal endingTerm As Integer = -1) As ExternalObject
        Get
            ' An endingTerm of -1 means the lookup runs up to the identifier's last term.
            If endingTerm = -1 Then
                endingTerm = t.Terms.Ubound
            End If
            Dim lookupName As String
            lookupName = t.Name(startingTerm, endingTerm)
            If lookupName.Length = 0 Then
                GetExternalObject = Nothing
                Exit Property
            End If
            ' A type found by that name wins over a member of the same name; GetType with False,
            ' True returns Nothing instead of throwing and ignores case.
            Dim classType As System.Type = System.Type.GetType(lookupName, False, True)
            If Not IsNothing(classType) Then
                Return New ExternalType(classType)
            End If
            ' GetMember finds public members of m_Type with this name; when several match, such as
            ' overloads, only the first is wrapped. Unlike the string overload, interfaces are not
            ' searched here.
            Dim members() As System.Reflection.MemberInfo = m_Type.GetMember(lookupName)
            If members.Length > 0 Then
                Return New ExternalMemberInfo(members(0))
            End If
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property GetExternalObject(ByVal name As String) As ExternalObject
        Get
            If name.Length = 0 Then
                GetExternalObject = Nothing
                Exit Property
            End If
            ' Same order as the term-based overload: the name is tried as a type first, then as a
            ' member of m_Type.
            Dim classType As System.Type = System.Type.GetType(name, False, True)
            If Not IsNothing(classType) Then
                Return New ExternalType(classType)
            End If
            Dim members() As System.Reflection.MemberInfo = m_Type.GetMember(name)
            If members.Length > 0 Then
                Return New ExternalMemberInfo(members(0))
            End If

            ' Members of implemented interfaces are searched last, in the order GetInterfaces
            ' returns them, and the first interface with a match wins.
            Dim implementedInterfaces() As System.Type = m_Type.GetInterfaces
            For Each classType In implementedInterfaces
                members = classType.GetMember(name)
                If members.Length > 0 Then
                    Return New ExternalMemberInfo(members(0))
                End If
            Next

            Return Nothing
        End Get
    End Property

#End Region 'properties

#Region " overrides "
    ''' <summary>
    ''' The full name includes the namespace, so String is written as System.String.
    ''' </summary>
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return m_Type.FullName
        End Get
    End Property

    Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "") As Boolean
        Get
            Dim lookup As String
            Dim externalObject As ExternalObject
            ' Given an identifier, it is tried first and the term's own text is the fallback; with
            ' no identifier, only the term text is looked up.
            If identifier = "" Then
                externalObject = Me.GetExternalObject(term.Term)
            Else
                lookup = identifier
                externalObject = Me.GetExternalObject(identifier)
                If IsNothing(externalObject) Then
                    externalObject = Me.GetExternalObject(term.Term)
                End If
            End If
            ' The term only takes the result if CanAssignDefinition accepts it, and it is then
            ' marked as resolved against an external type.
            If Not IsNothing(externalObject) AndAlso term.CanAssignDefinition(externalObject) Then
                term.Definition = externalObject
                term.ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_TYPE
                Return True
            End If
            Return False
        End Get
    End Property

    Public Overrides Function IsClassNameToken() As Boolean
        Return MyBase.IsClassNameToken()
    End Function

    Public Overrides Property Terms() As TermCollection
        Get
            ' Built fresh from FullName on every read, so assigned values are discarded and the
            ' terms always follow m_Type.
            Return New TermCollection(Me.m_Type.FullName, Nothing)
        End Get
        Set(ByVal Value As TermCollection)
            ' do nothing
        End Set
    End Property

    Public Overrides Property [Type]() As IIdentifierDefinition
        Get
            ' An external type is its own type definition; assignments are ignored.
            Return Me
        End Get
        Set(ByVal Value As IIdentifierDefinition)
            ' do nothing
        End Set
    End Property

    Public ReadOnly Property Self() As VBConverterObject Implements IClassDefinition.Self
        Get
            Return Me
        End Get
    End Property

    Public Overrides ReadOnly Property IsArray() As Boolean
        Get
            Return m_Type.IsArray
        End Get
    End Property

    ''' <summary>
    ''' Reflection's default members of m_Type are checked first, then the Superclass chain is
    ''' walked upward until BaseType is Nothing, returning True at the first ancestor that has one.
    ''' </summary>
    Public Overrides Function IsTypeWithDefaultProperty() As Boolean
        If m_Type.GetDefaultMembers().Length > 0 Then Return True
        Dim currentClassDefinition As IClassDefinition = Superclass()
        Do While Not IsNothing(currentClassDefinition)
            If currentClassDefinition.IsTypeWithDefaultProperty Then
                Return True
            End If
            currentClassDefinition = currentClassDefinition.Superclass
        Loop
        Return False
    End Function

    Public Overloads Overrides Function IsTypeDefinition() As Boolean
        Return True
    End Function

#End Region 'overrides

End Class 'ExternalType
