''' <summary>
''' Common base for For/Next and For Each/Next lines. It holds the loop control variable and its
''' optional declared type, which the subclasses fill in their Parse methods. It names ExitForLine
''' as the line type that leaves either kind of loop.
''' </summary>
Public MustInherit Class ForLineAbstract
    ' Aggregate logical line corresponding to sections of the
    ' form For/Next and For Each/Next
    Inherits AggregateLogicalLine

#Region " declarations "
    ''' <summary>
    ''' The loop variable reference and its As type; the type stays Nothing when the line declares
    ''' none.
    ''' </summary>
    Private m_LoopControlVariable As IdentifierReferenceToken
    Private m_LoopControlVariableType As TypeNameToken
#End Region 'declarations

#Region " properties "
    Public Property LoopControlVariable() As IdentifierReferenceToken
        Get
            LoopControlVariable = m_LoopControlVariable
        End Get
        Set(ByVal Value As IdentifierReferenceToken)
            m_LoopControlVariable = Value
        End Set
    End Property

    Public Property LoopControlVariableType() As TypeNameToken
        Get
            LoopControlVariableType = m_LoopControlVariableType
        End Get
        Set(ByVal Value As TypeNameToken)
            m_LoopControlVariableType = Value
        End Set
    End Property

#End Region 'properties

#Region " methods "
    ''' <summary>
    ''' Both loop kinds share Exit For, so this is defined once here for both subclasses.
    ''' </summary>
    Public Overrides Function ExitLineType() As System.Type
        Return GetType(ExitForLine)
    End Function

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

#End Region 'methods

End Class 'ForLineAbstract
