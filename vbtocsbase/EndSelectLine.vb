''' <summary>
''' Closure line for Select blocks.
''' </summary>
Public Class EndSelectLine
    Inherits AggregateClosureLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#Region "Variables"
    ''' <summary>
    ''' Starts False. Nothing in this class sets it.
    ''' </summary>
    Private m_HasValidTermination As Boolean = False
#End Region
#Region "Properties"
    ''' <summary>
    ''' Only stored here: the getter returns whatever a caller last set, or False if none did.
    ''' </summary>
    Public Property HasValidTermination() As Boolean
        Get
            Return m_HasValidTermination
        End Get
        Set(ByVal Value As Boolean)
            m_HasValidTermination = Value
        End Set
    End Property
#End Region
#Region "Convert"
    ''' <summary>
    ''' Names the opening line type this closure pairs with, so a Select block ends here.
    ''' </summary>
    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
            Return GetType(SelectLine)
        End Get
    End Property
#End Region
#Region "Tests"
    ''' <summary>
    ''' Returns True, which marks this line as End Select to any caller that asks a line.
    ''' </summary>
    Public Overrides Function IsEndSelectLine() As Boolean
        Return True
    End Function
#End Region
End Class
