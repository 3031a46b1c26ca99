''' <summary>
''' Parses and emits a counted For line as a C# for header. Match takes every line whose second
''' token is not Each. Parse splits the tokens at the first =, To and Step into start, end and
''' optional step expressions. ToCSharp builds the initializer, the condition and the increment from
''' those expressions. The direction of the comparison depends on whether the step is a negative
''' numeric literal.
''' </summary>
Public Class ForLine
    Inherits ForLineAbstract

#Region " declarations "
    ''' <summary>
    ''' Start, end and step expressions; StepExpression stays Nothing when the line has no Step.
    ''' </summary>
    Private m_StartExpression As NumericTokenCollection
    Private m_EndExpression As NumericTokenCollection
    Private m_StepExpression As NumericTokenCollection
#End Region 'declarations

#Region " methods "
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean

        Get
            ' Mirrors ForEachLine.Match, so a line goes to exactly one of the two classes.
            If Not u.SecondLogicalToken.IsEachToken Then Return True
            Return False
        End Get
    End Property
#End Region 'methods

#Region " properties "
    Public Property StartExpression() As NumericTokenCollection
        Get
            StartExpression = m_StartExpression
        End Get
        Set(ByVal Value As NumericTokenCollection)
            m_StartExpression = Value
        End Set
    End Property

    Public Property EndExpression() As NumericTokenCollection
        Get
            EndExpression = m_EndExpression
        End Get
        Set(ByVal Value As NumericTokenCollection)
            m_EndExpression = Value
        End Set
    End Property

    Public Property StepExpression() As NumericTokenCollection
        Get
            StepExpression = m_StepExpression
        End Get
        Set(ByVal Value As NumericTokenCollection)
            m_StepExpression = Value
        End Set
    End Property

#End Region 'properties

#Region " overrides "
    ''' <summary>
    ''' For i = 1 To 10 Step 2 gives start 1, end 10 and step 2. For i = 1 To 10 is the six-token
    ''' minimum. With As, the type is the fourth token.
    ''' </summary>
    Protected Overrides Function Parse() As Boolean 'For, Loopcontrolvar, =, startexp, To, endexp, {, Step, stepexp, }
        Dim equalsIndex As Integer
        Dim toIndex As Integer
        Dim stepIndex As Integer
        If Me.LogicalTokenCount < 6 Then Return False
        If Me.ThirdLogicalToken.IsAsToken() Then
            Me.LoopControlVariable = New IdentifierReferenceToken(Me.SecondLogicalToken)
            Me.LoopControlVariableType = New TypeNameToken(Me.FourthLogicalToken)
        Else
            Me.LoopControlVariable = New IdentifierReferenceToken(Me.SecondLogicalToken)
            Me.LoopControlVariableType = Nothing
        End If

        ' The first = sign ends the variable part; a line without one is rejected.
        equalsIndex = Me(GetType(EqualsToken), 0)
        If equalsIndex = -1 Then
            Return False
        End If
        toIndex = Me(GetType(ToToken), 0)
        If toIndex = -1 Then Return False
        ' Step is optional, so a missing Step token, giving -1, is not an error.
        stepIndex = Me(GetType(StepToken), 0)
        ' The start expression lies strictly between the = sign and To.
        Me.StartExpression = New NumericTokenCollection(Me.Tokens, equalsIndex + 1, toIndex - 1)
        If stepIndex = -1 Then
            ' Without Step, the end expression runs to the last logical token; otherwise it stops
            ' just before Step.
            Me.EndExpression = New NumericTokenCollection(Me.Tokens, toIndex + 1, Me.LastLogicalToken.LogicalLineIndex)
            Me.StepExpression = Nothing
        Else 'step was specified
            Me.EndExpression = New NumericTokenCollection(Me.Tokens, toIndex + 1, stepIndex - 1)
            Me.StepExpression = New NumericTokenCollection(Me.Tokens, stepIndex + 1, Me.LastLogicalToken.LogicalLineIndex)
        End If

        Return True
    End Function

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim tokensSeparator As Boolean
            Dim result As New System.Text.StringBuilder
            result.Append("for (")
            If Not IsNothing(Me.LoopControlVariableType) Then
                result.Append(Me.LoopControlVariableType.ToCSharp)
                result.Append(" ")
            End If
            ' A missing Step means an increment of 1, as in VB.
            Dim stepString As String = "1"
            If Not IsNothing(Me.StepExpression) Then
                stepString = Me.StepExpression.ToCSharp
            End If
            tokensSeparator = False
            ' Only a step that is a numeric literal below zero flips the loop to count down; a
            ' non-numeric step such as a variable is treated as counting up.
            If IsNumeric(stepString) AndAlso CDbl(stepString) < 0.0 Then tokensSeparator = True

            result.Append(Me.LoopControlVariable.ToCSharp)
            result.Append(" = ")
            result.Append(Me.StartExpression.ToCSharp)
            result.Append("; ")
            ' For example, Step -2 from 10 To 0 gives "for (i = 10; i >= 0; i += -2)".
            If tokensSeparator Then
                result.Append(Me.LoopControlVariable.ToCSharp)
                result.Append(" >= ")
                result.Append(Me.EndExpression.ToCSharp)
                result.Append("; ")
                result.Append(Me.LoopControlVariable.ToCSharp)
                ' A step of exactly "-1" becomes i--, while any other negative step uses +=.
                If stepString = "-1" Then
                    result.Append("--)")
                Else
                    result.Append(" += ")
                    result.Append(stepString)
                    result.Append(")")
                End If
            Else
                result.Append(Me.LoopControlVariable.ToCSharp)
                result.Append(" <= ")
                result.Append(Me.EndExpression.ToCSharp)
                result.Append("; ")
                result.Append(Me.LoopControlVariable.ToCSharp)
                ' For i = 1 To 10 gives "for (i = 1; i <= 10; i++)"; Step 3 would give "i += 3"
                ' instead.
                If stepString = "1" Then
                    result.Append("++)")
                Else
                    result.Append(" += ")
                    result.Append(stepString)
                    result.Append(")")
                End If
            End If
            Return result.ToString
        End Get
    End Property

    ''' <summary>
    ''' An Exit For line may leave this loop.
    ''' </summary>
    Public Overrides Function IsExitableLine() As Boolean
        Return True
    End Function
#End Region 'overrides

End Class 'ForLine
