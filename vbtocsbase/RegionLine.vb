''' <summary>
''' Recognises a #Region line, keeps its name from the second token and writes it back as a C#
''' #region directive. The line holds no identifiers and opens no brace.
''' </summary>
Public Class RegionLine
    Inherits AggregateLogicalLine

#Region "Constructors"
    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region

#Region "Factory Members"
    ''' <summary>
    ''' The region text is a label, not code, so no identifiers are looked for on this line.
    ''' </summary>
    Public Overrides Function ShouldContainIdentifiers() As Boolean
        Return False
    End Function

    ''' <summary>
    '''True if the UndefinedLine contains the required Tokens to make this class.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            If u.FirstLogicalToken.IsPoundRegionToken Then Return True
            Return False
        End Get
    End Property

#End Region

#Region " Public Members "
    Private m_RegionString As String
    Public Property RegionString() As String
        Get
            Return m_RegionString
        End Get
        Set(ByVal Value As String)
            m_RegionString = Value
        End Set
    End Property

#End Region

    Protected Overrides Function Parse() As Boolean
        ' A bare #Region with no name fails the parse.
        If LogicalTokenCount < 2 Then Return False
        ' Only the second token is kept; any later tokens on the line are ignored.
        RegionString = SecondLogicalToken.Value
        Return True
    End Function

    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            ' A region wraps lines without adding a C# block, so no brace follows it.
            Return False
        End Get

    End Property


#Region "Code Generation"
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' The region name is written inside double quotes after "#region".
            Return "#region " & DOUBLE_QUOTE & Me.RegionString & DOUBLE_QUOTE
        End Get
    End Property

#End Region

End Class
