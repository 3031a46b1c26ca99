''' <summary>
''' A reflected type treated as a Visual Basic standard module. A shared test decides which
''' reflected types qualify, and ExternalAssembly uses that test when it collects its modules.
''' </summary>
Public Class ExternalModule
    Inherits ExternalType

#Region "Constructors"
    Public Sub New()
    End Sub
    Public Sub New(ByVal t As System.Type)
        MyBase.New(t)
    End Sub
#End Region
#Region "Class Methods"
    Public Overrides Function IsExternalModule() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' A Module compiles to a sealed class with no public constructors, marked as a standard
    ''' module. It is not nested and derives directly from Object.
    ''' </summary>
    Public Shared ReadOnly Property IsModule(ByVal t As System.Type) As Boolean
        Get
            Try
                ' Any exception from these reflection checks counts as not a module. A type that
                ' passes every check but whose base type is not Object reaches the end and returns
                ' the default False.
                If Not t.IsSealed Or Not t.IsClass Then Return False
                If Not t.IsDefined(GetType(CompilerServices.StandardModuleAttribute), False) Then Return False
                If t.GetConstructors.Length > 0 Then Return False
                ' In reflection, a plus sign in the full name marks a nested type.
                If InStr(t.FullName, "+") > 0 Then Return False
                If t.BaseType.Name = "Object" Then Return True
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Looks up only single-part identifiers, through System.Type.GetType with case ignored and no
    ''' throwing. Without an assembly-qualified name, that search covers only the calling assembly
    ''' and the core library. A miss or a dotted name gives Nothing.
    ''' </summary>
    Default Public Overloads ReadOnly Property Match(ByVal token As IdentifierToken) As ExternalType
        Get
            If token.Terms.Length = 1 Then
                Dim t As System.Type
                t = System.Type.GetType(token.Value, False, True)
                If IsNothing(t) Then Return Nothing
                Return New ExternalType(t)
            End If
            Return Nothing
        End Get
    End Property
#End Region
End Class
