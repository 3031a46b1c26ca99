''' <summary>
''' Event declaration line: Match accepts any line containing an Event token, and Parse splits it
''' into modifiers before Event, the name right after it and an optional parenthesised argument
''' list. ToCSharp emits a delegate type named after the event with "Handler" appended, plus an
''' event field of that type.
''' </summary>
Public Class EventLine
    Inherits NonAggregateLogicalLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#Region "Variables"
    Private m_Name As EventNameToken
    Private m_Modifiers As EventModifierTokenCollection
    Private m_Arguments As ArgumentDefinitionCollection
#End Region
#Region "Properties"
    Public Property Name() As EventNameToken
        Get
            Return m_Name
        End Get
        Set(ByVal Value As EventNameToken)
            m_Name = Value
        End Set
    End Property
    Public Property Modifiers() As EventModifierTokenCollection
        Get
            Return m_Modifiers
        End Get
        Set(ByVal Value As EventModifierTokenCollection)
            m_Modifiers = Value
        End Set
    End Property
    Public Property Arguments() As ArgumentDefinitionCollection
        Get
            Return m_Arguments
        End Get
        Set(ByVal Value As ArgumentDefinitionCollection)
            m_Arguments = Value
        End Set
    End Property
#End Region
#Region "Tests"
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            'Should have an Event token in it
            If u.Tokens.AnyTokenIs(GetType(EventToken)) Then Return True
        End Get
    End Property
#End Region
#Region "Parse"
    Protected Overrides Function Parse() As Boolean
        If LogicalTokenCount < 2 Then Return False
        'Get modifiers
        Dim iEventIndex As Integer = Me.IndexOfFirstTokenType(GetType(EventToken), 0)
        ' Modifiers span from the first token up to the one before Event, e.g. "Public Event
        ' Done(x As Integer)" gives "Public".
        Me.Modifiers = New EventModifierTokenCollection(Tokens, FirstLogicalToken.LogicalLineIndex, iEventIndex - 1)
        'Grab name
        Me.Name = New EventNameToken(Tokens.Contents(iEventIndex + 1))
        'Grab argument definitions (or lack thereof)
        Me.Arguments = Nothing
        ' No parenthesis means no arguments and a successful parse; an opening paren without a
        ' closing one fails.
        Dim iFirstParenIndex As Integer = Me.IndexOfFirstTokenType(GetType(LeftParenToken), 0)
        If iFirstParenIndex = -1 Then Return True
        Dim iLastParenIndex As Integer = Me.IndexOfLastTokenType(GetType(RightParenToken))
        If iLastParenIndex = -1 Then Return False
        ' Adjacent parens, as in "Done()", leave Arguments as Nothing.
        If iFirstParenIndex = iLastParenIndex - 1 Then Return True
        Me.Arguments = New ArgumentDefinitionCollection(Me, iFirstParenIndex + 1, iLastParenIndex - 1)
        Return True
    End Function
#End Region
#Region "Convert"

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            'Create args
            Dim sArgs As String = ""
            If Not IsNothing(Me.Arguments) Then sArgs = Me.Arguments.ToCSharp
            'Get modifiers
            Dim sModifiers As String = ""
            If Not IsNothing(Modifiers) Then sModifiers = Modifiers.ToCSharp
            Dim sEventName As String = Me.Name.ToCSharp
            ' E.g. name Done with args "int x" yields "delegate void DoneHandler(int x);" and
            ' "event DoneHandler Done;", each prefixed by the modifiers; empty modifiers leave a
            ' leading space.
            Dim sText As String = sModifiers & " delegate void " & sEventName & "Handler(" & sArgs & ");" & vbNewLine
            sText = sText & sModifiers & " event " & sEventName & "Handler " & sEventName & ";" & vbNewLine
            Return sText
        End Get
    End Property

#End Region
End Class
