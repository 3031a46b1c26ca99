''' <summary>
''' Abstract base for problems met during conversion; each is tied to the LogicalLine given to its
''' constructor.
''' </summary>
Public MustInherit Class ConversionProblem

    Inherits VBConverterObject

    Private m_LogicalLine As LogicalLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal line As LogicalLine)
        Me.New()
        LogicalLine = line
    End Sub

    Public Property LogicalLine() As LogicalLine
        Get
            Return m_LogicalLine
        End Get
        Set(ByVal Value As LogicalLine)
            m_LogicalLine = Value
        End Set
    End Property

End Class
