''' <summary>
''' Represents a Next line closing one or more For loops. DetermineParent climbs to the loop being
''' closed and marks it closed. It then marks one more ancestor for each extra variable in "Next j,
''' i" and returns the parent above the last one. ToCSharp emits one brace per closed loop, and
''' NbrNextVariables supplies both counts.
''' </summary>
Public Class NextLine
	Inherits AggregateClosureLine

	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides ReadOnly Property ClosesLine() As System.Type
		Get
            Return GetType(ForLineAbstract)
		End Get
	End Property

	Default Protected Overrides ReadOnly Property DetermineParent(ByVal ul As UndefinedLine) As AggregateLogicalLine
		Get
            '////Loop through until match or no Parent
            Dim curLine As AggregateLogicalLine = ul.Parent
            If IsNothing(curLine) Then Return Nothing
			Dim j As Integer
			Dim nbr As Integer
			nbr = Me.NbrNextVariables()
			j = 0
            ' The climb stops at a For line, at an already closed line, or after nbr steps; with a
            ' bare "Next" nbr is 0, so ul.Parent itself is taken.
            Do While Not curLine.GetType.IsSubclassOf(ClosesLine) And Not curLine.IsClosed And j < nbr
                curLine = curLine.Parent
                If IsNothing(curLine) Then Return Nothing
                j = j + 1
            Loop
            curLine.IsClosed = True
            StartingLine = curLine
            ' "Next j, i" closes one more enclosing loop for each further variable.
            For j = 2 To nbr
                ' This stops early at the top of the tree, closing fewer loops than there are
                ' variables.
                If IsNothing(curLine.Parent) Then Exit For
                curLine = curLine.Parent
                curLine.IsClosed = True
            Next
            Return curLine.Parent
        End Get
    End Property

    ''' <summary>
    ''' One closing brace for each loop closed.
    ''' </summary>
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim s As String = "}"
            ' "Next j, i" gives "}", a newline and "}"; a bare Next or a single variable gives one
            ' "}".
            For j As Integer = 2 To Me.NbrNextVariables
                s &= vbNewLine & "}"
            Next
            Return s
        End Get
    End Property

    Public ReadOnly Property NbrNextVariables() As Integer
        Get
            Dim nbr As Integer = 0
            Dim t As Token
            For Each t In Me.Tokens.Contents
                If t.IsIdentifierToken Then nbr += 1
            Next
            Return nbr
        End Get
    End Property

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            If u.FirstLogicalToken.IsNextToken Then
                Return True
            End If
            Return False
        End Get
    End Property

End Class
