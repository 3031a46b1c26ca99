''' <summary>
''' Closes a SyncLock block by emitting the end of the protected block plus a finally that releases
''' the monitor.
''' </summary>
Public Class EndSyncLockLine
    Inherits AggregateClosureLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overloads Overrides ReadOnly Property ClosesLine() As Type
        Get
            Return GetType(SyncLockLine)
        End Get
    End Property
    Public Overloads Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim sb As String = "}" & vbNewLine
            sb += "finally" & vbNewLine
            sb += "{" & vbNewLine
            Dim sName As String = "synclockObject"
            ' The lock variable is "synclockObject", suffixed with the routine's SyncLock count
            ' when above one, e.g. a count of 2 gives "synclockObject2".
            If ContainingRoutineLine.SynclockCount > 1 Then sName &= ContainingRoutineLine.SynclockCount.ToString()
            sb = sb & "Monitor.Exit(" & sName & ");" & vbNewLine
            sb += "}"
            Return sb
        End Get
    End Property
End Class
