''' <summary>
''' Converts a VB SyncLock line into the opening of a C# Monitor-guarded block. SyncLockLine matches
''' lines whose first logical token is a SyncLockToken. Parse keeps every token after that keyword
''' as a SyncLockTokenCollection. ToCSharp emits a lock variable, Monitor.Enter and the start of a
''' try block. Parse marks the file as needing threading even when it then fails.
''' </summary>
Public Class SyncLockTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class

Public Class SyncLockToken
    Inherits KeywordToken

    Public Overrides Function IsSyncLockToken( _
        ) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword _
        As String
        Get
            Return "SyncLock"
        End Get
    End Property

End Class
Public Class SyncLockLine
    Inherits AggregateLogicalLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Property Expression() As SyncLockTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As SyncLockTokenCollection)
            m_Expression = Value
        End Set
    End Property
    Private m_Expression As SyncLockTokenCollection


    Public Shared ReadOnly Property Match( _
        ByVal u _
        As UndefinedLine _
        ) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False

            If u.FirstLogicalToken.IsSyncLockToken Then
                Return True
            End If

            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        File.NeedsThreading = True
        Expression = Nothing

        ' Expression was cleared above, so a line holding only the keyword leaves it Nothing;
        ' ToCSharp reads Expression and needs a successful Parse.
        If LogicalTokenCount < 2 Then Return False
        Expression = New SyncLockTokenCollection( _
                            Tokens _
                            , SecondLogicalToken.LogicalLineIndex _
                            , LastLogicalToken.LogicalLineIndex _
                            )

        Return True
    End Function

    ''' <summary>
    ''' Each evaluation increments the containing routine's SynclockCount. The first lock in a
    ''' routine is named synclockObject, the second synclockObject2, and so on. Reading this
    ''' property twice also counts twice.
    ''' </summary>
    Public Overrides ReadOnly Property ToCSharp _
        As String
        Get

            Dim op As String
            Dim lockVar As String

            lockVar = "synclockObject"
            ContainingRoutineLine.SynclockCount += 1

            If ContainingRoutineLine.SynclockCount > 1 Then
                lockVar += ContainingRoutineLine.SynclockCount.ToString
            End If
            op = "object " & lockVar & " = " & Expression.ToCSharp & ";" + vbCrLf
            op += "Monitor.Enter(" & lockVar & ");" + vbCrLf
            op += "try" + vbCrLf
            op += "{"
            Return op

        End Get
    End Property

End Class
