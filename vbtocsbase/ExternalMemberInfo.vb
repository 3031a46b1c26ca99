' Adapts one reflected member to the converter's identifier-definition interface. Arguments reads
' parameters only for methods. Terms and ModuleName come from the member's name and declaring
' type. ResolveTerm hands off to an ExternalType built from the type the member produces, so
' resolving a dotted reference continues through property, field or return types.
Imports System.Reflection
Imports vbtocsbase.ModResolutionTypes.ResolutionType

Public Class ExternalMemberInfo
    Inherits ExternalObject
#Region "Public Properties"
    ''' <summary>
    ''' Only plain methods expose parameters. Constructors, properties (including indexed ones) and
    ''' every other member kind report an empty argument list.
    ''' </summary>
    Public Overrides ReadOnly Property Arguments() As ArgumentDefinitionCollection
        Get
            Dim mb As MethodBase
            Select Case MemberInfo.MemberType
                Case MemberTypes.Method
                    mb = MemberInfo
                    Return New ArgumentDefinitionCollection(mb.GetParameters)
                Case Else
                    Return New ArgumentDefinitionCollection
            End Select
        End Get
    End Property
    Public Property MemberInfo() As MemberInfo
        Get
            Return m_MemberInfo
        End Get
        Set(ByVal Val As MemberInfo)
            m_MemberInfo = Val
        End Set
    End Property
    Private m_MemberInfo As MemberInfo
#End Region
#Region "Constructors"
    Public Sub New()
    End Sub
    Public Sub New(ByVal mi As MemberInfo)
        m_MemberInfo = mi
    End Sub
    ''' <summary>
    ''' Takes only the other wrapper's MemberInfo.
    ''' </summary>
    Public Sub New(ByVal m As ExternalMemberInfo)
        m_MemberInfo = m.MemberInfo
    End Sub
#End Region
#Region "Class Methods"
    Public Overrides Function IsExternalMemberInfo() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Built fresh on each read from the member name alone. Assignments are ignored.
    ''' </summary>
    Public Overrides Property Terms() As TermCollection
        Get
            Return New TermCollection(MemberInfo.Name, Nothing)
        End Get
        Set(ByVal Value As TermCollection)

        End Set
    End Property

    ''' <summary>
    ''' Non-empty only when the declaring type passes ExternalModule.IsModule; in that case it gives
    ''' the module's simple name.
    ''' </summary>
    Public Overrides ReadOnly Property ModuleName() As String
        Get
            If ExternalModule.IsModule(MemberInfo.DeclaringType) Then
                Return MemberInfo.DeclaringType.Name
            End If
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' Constructors, events, methods, custom members and any unlisted kind count as methods.
    ''' Fields, properties, nested types and type info do not.
    ''' </summary>
    Public Overrides Function IsMethod() As Boolean
        Select Case MemberInfo.MemberType
            Case MemberTypes.Constructor
                Return True
            Case MemberTypes.Event
                Return True
            Case MemberTypes.Field
                Return False
            Case MemberTypes.Method
                Return True
            Case MemberTypes.NestedType
                Return False
            Case MemberTypes.Property
                Return False
            Case MemberTypes.TypeInfo
                Return False
            Case MemberTypes.Custom
                Return True
            Case Else
                Return True
        End Select
    End Function
    ''' <summary>
    ''' Tests the declaring type, not the member's own type, so only members declared on an array
    ''' type report true.
    ''' </summary>
    Public Overrides ReadOnly Property IsArray() As Boolean
        Get
            Dim t As System.Type
            t = MemberInfo.DeclaringType
            If t.IsArray Then Return True
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Continues resolution through the type the member produces: the property type, the method's
    ''' return type, the field type, or, for a constructor, its declaring type. Events, nested types
    ''' and other kinds resolve nothing.
    ''' </summary>
    Default Public Overrides Overloads ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "") As Boolean
        Get
            Dim et As New ExternalType(), myFieldInfo As FieldInfo, myPropertyInfo As PropertyInfo, myMethodInfo As MethodInfo
            Dim myConstructorInfo As ConstructorInfo
            Select Case m_MemberInfo.MemberType
                Case MemberTypes.Property
                    myPropertyInfo = m_MemberInfo
                    et = New ExternalType(myPropertyInfo.PropertyType)
                    Return et.ResolveTerm(term, identifier)
                Case MemberTypes.Method
                    myMethodInfo = m_MemberInfo
                    et = New ExternalType(myMethodInfo.ReturnType)
                    Return et.ResolveTerm(term, identifier)
                Case MemberTypes.Field
                    myFieldInfo = m_MemberInfo
                    et = New ExternalType(myFieldInfo.FieldType)
                    Return et.ResolveTerm(term, identifier)
                Case MemberTypes.Constructor
                    myConstructorInfo = m_MemberInfo
                    et = New ExternalType(myConstructorInfo.DeclaringType)
                    Return et.ResolveTerm(term, identifier)
                Case Else
                    Return False
            End Select
        End Get
    End Property

#End Region
End Class
