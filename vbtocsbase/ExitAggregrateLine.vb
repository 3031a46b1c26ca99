''' <summary>
''' Base for Exit lines. ToCSharp emits break, or goto when a break would leave the wrong block.
''' </summary>
Public MustInherit Class ExitAggregrateLine
    Inherits LogicalLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#Region "Variables"
    Private m_GotoLabel As String
#End Region
#Region "Properties"
    Public Property GotoLabel() As String
        Get
            Return m_GotoLabel
        End Get
        Set(ByVal Value As String)
            m_GotoLabel = Value
        End Set
    End Property
#End Region
#Region "Tests"
    Public Overrides Function IsValidCaseBlockTerminationLine() As Boolean
        Return True
    End Function
    Public Overrides Function IsExitAggregateLine() As Boolean
        Return True
    End Function
#End Region
#Region "Convert"
    Public MustOverride Function GeneratedLabel() As String
    ''' <summary>
    ''' Must run before ToCSharp. It chooses between break and goto and may insert a label line
    ''' after the block's closing line.
    ''' </summary>
    Public Sub GenerateLabelIfNecessary()
        'If this exit line is for exiting a function or sub exit now
        If IsExitRoutineLine() Then Return
        'If any containing line can handle this type of exit, return
        Dim ll As LogicalLine
        For Each ll In ContainingLines
            ' Each containing line is cast to AggregateLogicalLine, so each must be one. Only the
            ' first exitable container is checked. If a different Exit line type exits it, a C#
            ' break would leave that block instead, so a label is needed.
            If CType(ll, AggregateLogicalLine).IsExitableLine Then
                If CType(ll, AggregateLogicalLine).ExitLineType IsNot Me.GetType Then
                    Exit For
                Else
                    GotoLabel = ""
                    Return
                End If
            End If
        Next
        'Get a label to use
        Dim sName As String = GeneratedLabel()
        'Get a new label name if one is used in the routine we are in
        Dim i As Integer
        ' Stays empty when there is no named container, so only the default name is tried.
        Dim labels As New Hashtable
        For Each ll In ContainingLines
            If ll.IsNamedAggregateLogicalLine Then
                labels = CType(ll, NamedAggregrateLogicalLine).Labels
                Exit For
            End If
        Next
        i = 0 : Dim sLabelName As String = sName
        Do While labels.ContainsKey(sLabelName)
            i += 1
            ' Drops the colon before adding the counter, e.g. endOfDoLoop: becomes endOfDoLoop1:,
            ' then endOfDoLoop2:.
            sLabelName = Left(sName, sName.Length - 1) & i.ToString & ":"
        Loop
        'Find out where we should insert the label
        ll = NextLogicalLine
        Do While Not IsNothing(ll)
            ' Only the closing line of a block that holds this exit counts, not that of a block
            ' that starts after it.
            If ll.IsAggregateClosureLine AndAlso CType(ll, AggregateClosureLine).StartingLine.ExitLineType Is Me.GetType AndAlso ContainingLines.Contains(CType(ll, AggregateClosureLine).StartingLine) Then
                ' A label already after the closing line is reused rather than adding another.
                If ll.NextSigificantLine.IsLabelLine Then
                    sLabelName = CType(CType(ll.NextSigificantLine, LabelLine).Name, IdentifierToken).Value
                Else
                    ll.AddSubsequentLabelLine(sLabelName)
                    ' Recorded so later exits in this routine choose a different name.
                    labels.Add(sLabelName, sLabelName)
                End If
                Exit Do
            End If
            ll = ll.NextLogicalLine
            ' The search stops at the end of the routine.
            If ll.IsEndRoutineLine Then Exit Do
        Loop
        ' goto takes the bare name, without the colon.
        GotoLabel = Left(sLabelName, sLabelName.Length - 1)
    End Sub
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' An empty label means a plain break leaves the right block.
            If GotoLabel = "" Then Return "break;"
            Return "goto " & GotoLabel & ";"
        End Get
    End Property
#End Region
End Class
