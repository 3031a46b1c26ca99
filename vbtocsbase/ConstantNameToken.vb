''' <summary>
''' A constant's name token that also holds a TypeName and an Expression; this class stores them but
''' does not fill them in.
''' </summary>
Public Class ConstantNameToken

    Inherits VariableConstantNameToken

    Private m_TypeName As TypeNameToken
    Private m_Expression As ConstantExpressionTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Only this constructor checks for a clash with the enclosing type's name. A name equal to
    ''' that type's name outside any routine is renamed and recorded as a
    ''' MemberNamesSameAsEnclosingType problem on the line.
    ''' </summary>
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
        If SameNameAsEnclosingType() AndAlso IsNothing(LogicalLine.ContainingRoutineLine) Then
            RenameToken()
            LogicalLine.AddConversionProblem(New MemberNamesSameAsEnclosingType(LogicalLine))
        End If
    End Sub

    ''' <summary>
    ''' This constructor skips the enclosing-type name check.
    ''' </summary>
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
        ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub

    Public Property TypeName() As TypeNameToken
        Get
            Return m_TypeName
        End Get
        Set(ByVal Value As TypeNameToken)
            m_TypeName = Value
        End Set
    End Property

    Public Property Expression() As ConstantExpressionTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As ConstantExpressionTokenCollection)
            m_Expression = Value
        End Set
    End Property

    Public Overrides Function IsConstantNameToken() As Boolean
        Return True
    End Function


End Class
