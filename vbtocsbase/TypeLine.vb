''' <summary>
''' Abstract base for named aggregate lines that declare types: it reports itself as a type line,
''' can hold a default property line and emits no C# text of its own.
''' </summary>
Public MustInherit Class TypeLine
    Inherits NamedAggregrateLogicalLine

    Private m_DefaultProperty As PropertyLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    ''' <summary>
    ''' Holds whatever property line is assigned and stays Nothing until something sets it.
    ''' </summary>
    Public Property DefaultProperty() As PropertyLine
        Get
            Return Me.m_DefaultProperty
        End Get
        Set(ByVal Value As PropertyLine)
            Me.m_DefaultProperty = Value
        End Set
    End Property

    Public Overrides Function IsTypeLine() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Return ""
        End Get
    End Property
End Class
