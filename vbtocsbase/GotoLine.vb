''' <summary>
''' Represents a GoTo line and emits a C# goto statement. Match accepts lines that begin with GoTo.
''' Parse takes the label from the second token. Assigning Label also registers that label with
''' every enclosing named aggregate line.
''' </summary>
Public Class GotoLine
    Inherits NonAggregateLogicalLine

    Private m_Label As LabelIdentifierToken

    ''' <summary>
    ''' A GoTo may end a Case block.
    ''' </summary>
    Public Overrides Function IsValidCaseBlockTerminationLine() As Boolean
        Return True
    End Function

    Public Property [Label]() As LabelIdentifierToken
        Get
            [Label] = m_Label
        End Get
        Set(ByVal Value As LabelIdentifierToken)
            ' Each named aggregate line that contains this one gets the label added to its Labels,
            ' keyed and valued by the label text; a label already present is skipped.
            Dim containingLine As LogicalLine
            m_Label = Value

            For Each containingLine In Me.ContainingLines
                If containingLine.IsNamedAggregateLogicalLine Then
                    With CType(containingLine, NamedAggregrateLogicalLine)
                        If Not .Labels.ContainsKey(CType(Value, IdentifierToken).Value) Then
                            .Labels.Add(CType(Value, IdentifierToken).Value, CType(Value, IdentifierToken).Value)
                        End If
                    End With
                End If
            Next
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' An empty line is rejected before FirstLogicalToken is read.
            If u.LogicalTokenCount < 1 Then Return False
            If u.FirstLogicalToken.IsGotoToken Then Return True
            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        ' GoTo Retry sets the label from Retry; a bare GoTo with no second token fails to parse.
        If LogicalTokenCount < 2 Then Return False
        [Label] = New LabelIdentifierToken(SecondLogicalToken)
        Return True
    End Function

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            ' The label's C# text sits between goto and the closing semicolon.
            Return "goto " & [Label].ToCSharp & ";"
        End Get
    End Property

End Class
