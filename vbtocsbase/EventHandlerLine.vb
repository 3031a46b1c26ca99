''' <summary>
''' Abstract base for statements of the form keyword, event, comma, delegate: Parse splits the
''' tokens after the first one at the first top-level comma into an EventNameTokenCollection and a
''' DelegateTokenCollection.
''' </summary>
Public MustInherit Class EventHandlerLine
    Inherits NonAggregateLogicalLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#Region "Variables"
    Private m_EventNameTokens As EventNameTokenCollection
    Private m_DelegateTokens As DelegateTokenCollection
#End Region
#Region "Properties"
    Public Property EventNameTokens() As EventNameTokenCollection
        Get
            Return m_EventNameTokens
        End Get
        Set(ByVal Value As EventNameTokenCollection)
            m_EventNameTokens = Value
        End Set
    End Property
    Public Property DelegateTokens() As DelegateTokenCollection
        Get
            Return m_DelegateTokens
        End Get
        Set(ByVal Value As DelegateTokenCollection)
            m_DelegateTokens = Value
        End Set
    End Property
#End Region
#Region "Parse"
    Protected Overrides Function Parse() As Boolean
        'Find index of the comma separating the event name from the delegate, if any
        Dim iFirstCommaIndex As Integer = 0
        ' Paren depth keeps commas inside argument lists from being taken as the separator, e.g.
        ' "AddHandler Foo(a, b), AddressOf Bar" splits only after the closing paren.
        Dim iParenCount As Integer = 0
        Dim t As Token
        For i As Integer = Me.SecondLogicalToken.LogicalLineIndex To Me.LastLogicalToken.LogicalLineIndex
            t = Tokens(i)
            If t.IsLeftParenToken = True Then iParenCount += 1
            If t.IsRightParenToken = True Then iParenCount -= 1
            If t.IsCommaToken = True And iParenCount = 0 Then
                iFirstCommaIndex = i
                Exit For
            End If
        Next i
        ' Zero means no separator was found, since scanning starts at the second token; the whole
        ' rest becomes the event name, DelegateTokens keeps its previous value and the parse
        ' fails.
        If iFirstCommaIndex = 0 Then
            EventNameTokens = New EventNameTokenCollection(Tokens, Me.SecondLogicalToken.LogicalLineIndex, Me.LastLogicalToken.LogicalLineIndex)
            Return False
        End If
        'Get the event name
        EventNameTokens = New EventNameTokenCollection(Tokens, Me.SecondLogicalToken.LogicalLineIndex, iFirstCommaIndex - 1)
        'Get the delegate 
        DelegateTokens = New DelegateTokenCollection(Tokens, iFirstCommaIndex + 1, Me.LastLogicalToken.LogicalLineIndex)
        Return True
    End Function
#End Region
End Class
