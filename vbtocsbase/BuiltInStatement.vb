''' <summary>
''' Abstract base that stores a built-in statement's expression tokens and an ending position. Both
''' are plain get/set properties that apply no checks.
''' </summary>
Public MustInherit Class BuiltInStatement
    Inherits VBConverterObject
    Private m_Expression As StatementTokenCollection
    Private m_EndingPos As Integer
    Public Property Expression() As StatementTokenCollection
        Get
            Return Me.m_Expression
        End Get
        Set(ByVal Value As StatementTokenCollection)
            Me.m_Expression = Value
        End Set
    End Property
    Public Property EndingPos() As Integer
        Get
            Return Me.m_EndingPos
        End Get
        Set(ByVal Value As Integer)
            Me.m_EndingPos = Value
        End Set
    End Property
End Class
