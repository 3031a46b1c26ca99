''' <summary>
''' Parses a RaiseEvent statement into the event name and an optional argument list, and writes it
''' as a C# call of the event by name, so RaiseEvent Changed(x) becomes Changed(&lt;x as C#&gt;);.
''' </summary>
Public Class RaiseEventLine
    Inherits NonAggregateLogicalLine

#Region "Constructors"
    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region

#Region "Factory Members"
    Private m_Arguments As ArgumentCollection
    Public Property Arguments() As ArgumentCollection
        Get
            Return Me.m_Arguments
        End Get
        Set(ByVal Value As ArgumentCollection)
            Me.m_Arguments = Value
        End Set
    End Property

    Private m_EventName As IdentifierReferenceToken
    Public Property EventName() As IdentifierReferenceToken
        Get
            Return Me.m_EventName
        End Get
        Set(ByVal Value As IdentifierReferenceToken)
            Me.m_EventName = Value
        End Set
    End Property

    ''' <summary>
    '''True if the UndefinedLine contains the required Tokens to make this class.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False
            If u.FirstLogicalToken.IsRaiseEventToken() Then Return True
            Return False
        End Get
    End Property
#End Region


    Protected Overrides Function Parse() As Boolean
        Dim StartIndex As Integer
        Dim EndIndex As Integer


        If LogicalTokenCount < 2 Then Return False

        ' The event name is the token right after RaiseEvent.
        Me.EventName = New IdentifierReferenceToken(Me.SecondLogicalToken())

        ' Cleared first, so a line without parentheses, or with empty ones, renders with an empty
        ' argument list.
        Me.Arguments = Nothing

        ' Takes the first left paren and the last right paren, so nested parentheses stay inside
        ' the arguments. No left paren means a call with no arguments.
        StartIndex = Me(GetType(LeftParenToken), 0)
        If StartIndex = -1 Then Return True

        EndIndex = Me.IndexOfLastTokenType(GetType(RightParenToken))
        ' A left paren with no right paren after it fails the parse.
        If EndIndex = -1 Then Return False
        ' Adjacent parens, as in RaiseEvent Changed(), leave Arguments as Nothing.
        If StartIndex = EndIndex - 1 Then Return True

        Me.Arguments = New ArgumentCollection(Me, StartIndex + 1, EndIndex - 1)

        Return True
    End Function


#Region "Code Generation"
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim ArgumentString As String = ""

            If Not IsNothing(Me.Arguments) Then
                ArgumentString = Me.Arguments.ToCSharp()
            End If

            Return Me.EventName.ToCSharp() & "(" & ArgumentString & ");"

        End Get
    End Property
#End Region

End Class
