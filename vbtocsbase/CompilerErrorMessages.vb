''' <summary>
''' Each class pairs one compiler error number, returned by ErrorNumber, with a FixLine override
''' that tries to repair the converted target code at the reported line and column. Most fixes
''' rebuild the error line from LineBeforeColumn and LineAfterColumn and return the new text. Others
''' edit the doubly linked list of TargetLine objects: they splice in a new line and call PackLines,
''' or give a variable definition a default value and reconvert its logical line. Message words are
''' read by position through ErrorTextWord or by splitting ErrorText, so each fix depends on the
''' exact wording of its message. Fixed is set to True only when a change was made; otherwise
''' MyBase.FixLine is returned, sometimes after a report through ErrorFixingCompilerError.
''' </summary>
Public Class CompilerErrorCS0165
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Works in two passes, comparing names without regard to case. It first scans the error line's
    ''' identifier terms for the variable; when a term's definition is a VariableNameToken declared
    ''' on a declaration line, that definition gets a default value and its line is reconverted.
    ''' Otherwise it walks backward through logical lines, looking for a declaration that names the
    ''' variable.
    ''' </summary>
    Protected Overrides Function FixLine() As String
        Dim TargetLine As LogicalLine
        Dim VariableName As String
        Dim Definition As VariableDefinition
        Dim DefinitionLine As VariableDeclarationLine
        Dim LogicalLine As LogicalLine
        Dim Term As Term
        Dim Token As Token

        'First look for the definition of the variable in the same line - that is, assigning it an object value.
        ' In this case, we want to fix that line to make sure that there's no default value of Nothing.

        TargetLine = Me.TargetLine.LogicalLine
        ' The name is word 5 of the error text, upper-cased so that it can be compared with
        ' upper-cased terms and identifier values.
        VariableName = Me.VarName.ToUpper
        For Each Token In TargetLine.Tokens.Contents
            If Token.IsIdentifierReferenceToken Then
                For Each Term In CType(Token, IdentifierToken).Terms.Contents
                    If Term.Term.ToUpper = VariableName Then
                        If Not IsNothing(Term.Definition) Then
                            If Term.Definition.IsVariableNameToken Then
                                Definition = CType(CType(Term.Definition, VariableNameToken).Definition, VariableDefinition)
                                Definition.CreateDefaultValue()
                                LogicalLine = CType(Term.Definition, VariableNameToken).LogicalLine
                                ' A definition on any other kind of line is passed over, and the
                                ' scan goes on to the remaining terms and tokens.
                                If LogicalLine.IsVariableDeclarationLine Then
                                    LogicalLine.File.TargetLines.ReconvertLogicalLine(LogicalLine)
                                    Fixed = True
                                    Return MyBase.FixLine
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Next

        ' The unconditional Return makes this loop act as an If. With no earlier logical line
        ' there is nowhere to search, so the failure is reported at once.
        Do While IsNothing(TargetLine.PreviousLogicalLine)
            ErrorFixingCompilerError("Cannot find variable definition for " & Me.VarName & " in CompilerErrorCS0165. ")
            Return MyBase.FixLine
        Loop

        'Otherwise look at each preceding line that declares the variable.
        Do Until TargetLine.IsNamedAggregateLogicalLine
            ' The backward search starts with the error line itself and stops at the first named
            ' aggregate line. If the error line is such a line, the body never runs and control
            ' falls through to the final report.
            If TargetLine.IsVariableDeclarationLine Then
                DefinitionLine = CType(TargetLine, VariableDeclarationLine)
                For Each Definition In DefinitionLine.Definitions.Contents
                    ' Definition.Name is cast to IdentifierToken. Both sides are upper-cased, so
                    ' "Count" matches "COUNT".
                    If CType(Definition.Name, IdentifierToken).Value.ToUpper = Me.VarName.ToUpper Then
                        Definition.CreateDefaultValue()
                        'We have to reconvert the logical line in this case.
                        TargetLine.File.TargetLines.ReconvertLogicalLine(TargetLine)
                        Fixed = True
                        Return MyBase.FixLine
                    End If
                Next
            End If
            ' Each step moves one logical line back. Running out of lines before reaching an
            ' aggregate line is reported as a failure.
            TargetLine = TargetLine.PreviousLogicalLine
            If IsNothing(TargetLine) Then
                ErrorFixingCompilerError("Cannot find variable definition for " & Me.VarName & " in CompilerErrorCS0165.")
                Return MyBase.FixLine()
            End If
        Loop
        ' Reached only when the walk hits a named aggregate line without finding a declaration of
        ' the variable.
        ErrorFixingCompilerError("Cannot find variable definition for " & Me.VarName & " in CompilerErrorCS0165.")
        Return MyBase.FixLine()
    End Function

    Private Function VarName() As String
        Return Me.ErrorTextWord(5)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0165"
    End Function
End Class

Public Class CompilerErrorCS0163
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Finds the label named in the message, then appends "break;" after the last line of that
    ''' label's case block. The forward scan tracks bracket depth, so only labels at depth 0
    ''' relative to the scan start can match.
    ''' </summary>
    Protected Overrides Function FixLine() As String
        Dim TargetLine As TargetLine
        Dim TLine As TargetLine
        Dim ActualParameters As Integer
        Dim Block As ArrayList
        Dim LabelName As String


        LabelName = Me.LabelName
        ' Scanning begins two target lines after the error line, so neither the error line nor the
        ' line after it is ever tested as the label.
        TLine = Me.TargetLine.NextTargetLine.NextTargetLine
        ActualParameters = 0
        Do While Not IsNothing(TLine)
            If TLine.IsStartingBracket Then ActualParameters += 1
            If TLine.IsEndingBracket Then ActualParameters -= 1
            ' A default label matches only when the message label is exactly "default:".
            If TLine.IsDefaultStatement And LabelName = "default:" And ActualParameters = 0 Then Exit Do
            ' For a case label, the text after the leading "case" is trimmed and compared with the
            ' line's second word. For example, "case 3:" yields "3:".
            If TLine.IsCaseLine And Left(LabelName, 4) = "case" And ActualParameters = 0 Then
                If TLine.SecondWord = Trim(Right(LabelName, LabelName.Length - 4)) Then Exit Do
            End If
            TLine = TLine.NextTargetLine
        Loop
        If IsNothing(TLine) Then
            ErrorFixingCompilerError("Couldn't Find Label Line " & Me.LabelName & " in CS0163")
            Return MyBase.FixLine
        End If

        ' FindCaseBlock returns the block's target lines in an ArrayList. Its last element is the
        ' line that the break follows.
        Block = TLine.FindCaseBlock
        If IsNothing(Block) Then
            ErrorFixingCompilerError("Couldn't Get Case Block for Label Line " & Me.LabelName & " in CS0163")
            Return MyBase.FixLine
        End If

        TLine = Block(Block.Count - 1)
        ' The new line shares the logical line of the block's last line. The four link updates
        ' that follow must keep this order: the old successor's back link is repointed before
        ' TLine.NextTargetLine is overwritten.
        TargetLine = New TargetLine("break;", TLine.LogicalLine)
        TargetLine.NextTargetLine = TLine.NextTargetLine
        TargetLine.PreviousTargetLine = TLine
        ' Assumes the block's last line has a successor.
        TLine.NextTargetLine.PreviousTargetLine = TargetLine
        TLine.NextTargetLine = TargetLine
        ' PackLines runs after every splice into the list.
        Me.VBFile.TargetLines.PackLines()

        Fixed = True
        Return MyBase.FixLine
    End Function

    ''' <summary>
    ''' Word 8 of the error text with all parentheses stripped, so "(x)" gives "x".
    ''' </summary>
    Private Function LabelName() As String
        Dim S As String

        S = Me.ErrorTextWord(8)
        S = Replace(S, "(", "")
        S = Replace(S, ")", "")
        Return S
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0163"
    End Function
End Class

''' <summary>
''' Adds only its error number; all fixing behaviour comes from CompilerErrorCommentOutLine.
''' </summary>
Public Class CompilerErrorCS0162
    Inherits CompilerErrorCommentOutLine

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "CS0162"
    End Function
End Class

Public Class CompilerErrorCS0161
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Takes the last space-separated word of the trimmed text before the column as the type name.
    ''' It then inserts "return " plus DefaultValueForType of that name and ";" just before the line
    ''' that FindEndOfFunction returns. For example, "    public int" yields "int".
    ''' </summary>
    Protected Overrides Function FixLine() As String
        Dim Statement As String
        Dim TargetLine As TargetLine
        Dim TargetLine2 As TargetLine
        Dim Type As String
        Dim ColumnLine As String()

        ColumnLine = Split(Trim(Me.LineBeforeColumn), " ")
        Type = ColumnLine(UBound(ColumnLine))
        Statement = "return " & DefaultValueForType(Type) & ";"
        TargetLine = Me.TargetLine.FindEndOfFunction
        ' When no end of the function is found, nothing is inserted and Fixed stays False.
        If IsNothing(TargetLine) Then Return MyBase.FixLine
        TargetLine2 = New TargetLine(Statement, TargetLine.LogicalLine)
        ' The new line is spliced in before the end line. The link on the end line's predecessor
        ' is updated before the end line's own back link is replaced, so the end line must have a
        ' predecessor.
        TargetLine2.NextTargetLine = TargetLine
        TargetLine2.PreviousTargetLine = TargetLine.PreviousTargetLine
        TargetLine.PreviousTargetLine.NextTargetLine = TargetLine2
        TargetLine.PreviousTargetLine = TargetLine2
        Me.VBFile.TargetLines.PackLines()
        Fixed = True
        Return MyBase.FixLine
    End Function

    Private Function VarName() As String
        Return Me.ErrorTextWord(5)
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0161"
    End Function
End Class

Public Class CompilerErrorCS0151
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Wraps the expression at the column in System.Convert.ToInt32( ... ) and keeps the rest of
    ''' the line. With "switch (" before the column and "x) {" after it, an ExpressionLength of 1
    ''' gives "switch (System.Convert.ToInt32(x)) {". Lines whose logical line is a case line are
    ''' left to the base class.
    ''' </summary>
    Protected Overrides Function FixLine() As String
        Dim LineBeforeColumn As String
        Dim LineAfterColumn As String


        ' TargetLine.LogicalLine can be Nothing, and then the case-line test is skipped.
        If Not IsNothing(Me.TargetLine.LogicalLine) Then
            If Me.TargetLine.LogicalLine.IsCaseLine Then Return MyBase.FixLine
        End If

        LineBeforeColumn = Me.LineBeforeColumn
        LineAfterColumn = Me.LineAfterColumn
        LineBeforeColumn = LineBeforeColumn & "System.Convert.ToInt32(" & Left(LineAfterColumn, ExpressionLength(LineAfterColumn)) & ")" & Right(LineAfterColumn, LineAfterColumn.Length - ExpressionLength(LineAfterColumn))
        Fixed = True
        Return LineBeforeColumn
    End Function

    Private Function [Operator]() As String
        Return ErrorTextWord(1)
    End Function
    Private Function LeftType() As String
        Return ErrorTextWord(9)
    End Function
    Private Function RightType() As String
        Return ErrorTextWord(11)
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0151"
    End Function
End Class

Public Class CompilerErrorCS0150
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Replaces an expression at the column that reads exactly System.Convert.ToInt32(true) or
    ''' (false), in any case, with the literal 1 or 0. Such text is what CompilerErrorCS0151's wrap
    ''' produces around a true or false literal.
    ''' </summary>
    Protected Overrides Function FixLine() As String
        Dim S As String
        Dim T As String
        Dim LineBeforeColumn As String
        Dim LineAfterColumn As String
        Dim ExpressionText As String

        LineBeforeColumn = Me.LineBeforeColumn
        LineAfterColumn = Me.LineAfterColumn
        ExpressionText = Left(LineAfterColumn, vbtocsbase.ExpressionLength(LineAfterColumn))
        Select Case ExpressionText.ToUpper
            Case "SYSTEM.CONVERT.TOINT32(TRUE)"
                T = "1"
            Case "SYSTEM.CONVERT.TOINT32(FALSE)"
                T = "0"
            Case Else
                T = ExpressionText
        End Select
        S = LineBeforeColumn
        S = S & T
        ' The remainder is cut using the original expression's length, so the text after the
        ' expression is kept whether or not it was replaced.
        S = S & Right(LineAfterColumn, LineAfterColumn.Length - ExpressionText.Length)
        ' Any other expression leaves the line as it was, with Fixed left False.
        If T <> ExpressionText Then Fixed = True
        Return S
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0150"
    End Function
End Class

Public Class CompilerErrorCS0149
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Turns call parentheses after the identifier at the column into brackets. "arr(i + 1);" gives
    ''' IdentifierLength 3, then "(i + 1);" and "i + 1);". If ExpressionLength returns 5, the result
    ''' is "arr[i + 1];", because the final Right also drops the closing parenthesis.
    ''' </summary>
    Protected Overrides Function FixLine() As String
        Dim S As String
        Dim LineBeforeColumn As String
        Dim LineAfterColumn As String
        Dim IdentifierLength As Integer

        LineBeforeColumn = Me.LineBeforeColumn
        LineAfterColumn = Me.LineAfterColumn
        IdentifierLength = vbtocsbase.IdentifierLength(LineAfterColumn)
        S = Right(LineAfterColumn, LineAfterColumn.Length - IdentifierLength)
        ' The fix applies only when "(" directly follows the identifier.
        If Left(S, 1) <> "(" Then Return MyBase.FixLine
        S = Right(S, S.Length - 1)
        LineBeforeColumn = LineBeforeColumn & Left(LineAfterColumn, IdentifierLength) & "["
        IdentifierLength = vbtocsbase.ExpressionLength(S)
        LineBeforeColumn = LineBeforeColumn & Left(S, IdentifierLength) & "]" & Right(S, S.Length - IdentifierLength - 1)
        Fixed = True
        Return LineBeforeColumn
    End Function

    Private Function [Operator]() As String
        Return ErrorTextWord(1)
    End Function
    Private Function LeftType() As String
        Return ErrorTextWord(9)
    End Function
    Private Function RightType() As String
        Return ErrorTextWord(11)
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0149"
    End Function
End Class


''' <summary>
''' Adds only its error number; the fix is inherited from CompilerErrorCommentOutLine.
''' </summary>
Public Class CompilerErrorCS0138
    Inherits CompilerErrorCommentOutLine

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "CS0138"
    End Function
End Class

Public Class CompilerErrorCS0128
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Always marks the error fixed. The line becomes the text from the column on, so anything
    ''' before the column is dropped. If that text has no "=", the line becomes empty. With the
    ''' column at x in "int x = 5;", the result is "x = 5;".
    ''' </summary>
    Protected Overrides Function FixLine() As String
        Dim LineAfterColumn As String

        LineAfterColumn = Me.LineAfterColumn
        Fixed = True
        If InStr(LineAfterColumn, "=") = 0 Then Return ""
        Return LineAfterColumn
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0128"
    End Function
End Class

Public Class CompilerErrorCS0123
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Applies only when the text before the column ends in "(" and contains " += new ". It keeps
    ''' the text before that phrase and substitutes " += new EventHandler(". For example, "b.Click
    ''' += new Foo(" plus "OnClick);" becomes "b.Click += new EventHandler(OnClick);".
    ''' </summary>
    Protected Overrides Function FixLine() As String
        Dim S As String
        Dim U As Integer
        Dim LineBeforeColumn As String

        LineBeforeColumn = Me.LineBeforeColumn
        If Right(LineBeforeColumn, 1) <> "(" Then Return MyBase.FixLine
        U = InStr(LineBeforeColumn, " += new ")
        If U = 0 Then Return MyBase.FixLine
        S = Left(LineBeforeColumn, U - 1) & " += new EventHandler(" & Me.LineAfterColumn
        ' A line that already reads this way yields an identical result, which is not reported as
        ' a fix.
        If S = Me.LineText Then Return MyBase.FixLine
        Fixed = True
        Return S
    End Function
    Private Function MethodName() As String
        Return ErrorTextWord(1)
    End Function
    ''' <summary>
    ''' The offset 25 is the length of "does not match delegate '", so Mid starts just after the
    ''' opening quote. The final character of the message is then removed.
    ''' </summary>
    Private Function DelegateDescription() As String
        Dim S As String
        Dim Position As Integer
        Dim ET As String

        ET = Me.ErrorText
        Position = InStr(ET, "does not match delegate '")
        If Position = 0 Then Return ""
        S = Mid(ET, Position + 25)
        S = Left(S, S.Length - 1)
        Return S
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0123"
    End Function
End Class

Public Class CompilerErrorCS0120
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Drops the text after the column up to and including its first ".". For example, "tj = " plus
    ''' "A.B;" gives "tj = B;".
    ''' </summary>
    Protected Overrides Function FixLine() As String
        Dim S As String
        Dim Position As Integer
        Dim LineBeforeColumn As String
        Dim LineAfterColumn As String


        LineBeforeColumn = Me.LineBeforeColumn
        LineAfterColumn = Me.LineAfterColumn
        '12/30/06 Sometimes, as in Following situation
        '__________________________
        'Public Class tim
        '    Protected Debug As tp = New tp
        '    Public Sub toom()
        '        Dim tj As tp
        '        tj = tp
        ' _______________________________
        '
        'tp won't be converted to tp.Debug in TargetLine.
        'In LogicalLine, because tp is known to be the class, it will be converted in StatementKeywordLine.RestOfDeclaredTypeWord.
        'However, to fix this we would call FindTerm of the TargetLine, which won't find a term - it won't be converted
        'because the namespace component has not been added yet.

        Position = InStr(LineAfterColumn, ".")
        ' Text without a dot is left to the base class.
        If Position = 0 Then Return MyBase.FixLine
        S = LineBeforeColumn & Mid(LineAfterColumn, Position + 1)
        Fixed = True
        Return S
    End Function

    Private Function DenotedType() As String
        Return ErrorTextWord(3)
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0120"
    End Function
End Class

Public Class CompilerErrorCS0119
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Acts on word 3 of the message. For "method", it adds "()" after the first dotted segment of
    ''' the expression at the column, or after the whole expression if there is no dot. For example,
    ''' "GetList.Count" with ";" after it gives "GetList().Count;". For "class", it removes the
    ''' first "()" after the column, so "Foo().Bar" gives "Foo.Bar".
    ''' </summary>
    Protected Overrides Function FixLine() As String
        Dim Position As Integer
        Dim S, T As String
        Dim LineBeforeColumn As String
        Dim LineAfterColumn As String
        Dim R, U As String
        Dim C, D As String

        If DenotedType() = "method" Then
            LineBeforeColumn = Me.LineBeforeColumn
            LineAfterColumn = Me.LineAfterColumn
            S = ExpressionStartingAt(LineAfterColumn)
            Position = InStr(S, ".")
            ' C holds whatever follows the expression on the line, or is empty when the expression
            ' runs to the end.
            If LineAfterColumn.Length > S.Length Then
                C = Mid(LineAfterColumn, S.Length + 1)
            Else
                C = ""
            End If
            If Position = 0 Then
                T = LineBeforeColumn & S & "()" & C
                Fixed = True
                Return T
            Else
                T = LineBeforeColumn & Left(S, Position - 1) & "()" & Mid(S, Position) & C
                Fixed = True
                Return T
            End If
        ElseIf DenotedType() = "class" Then
            'If the denoted type is a class, the user probably typed the constructor parens when referring to the
            'class. We only want to remove the first pair of parens, in case the user really wanted to return an array
            R = Me.LineBeforeColumn
            U = Me.LineAfterColumn
            Position = InStr(U, "()")
            If Position = 0 Then Return MyBase.FixLine
            D = R & Left(U, Position - 1) & Mid(U, Position + 2)
            Fixed = True
            Return D
        Else
            Return MyBase.FixLine
        End If
    End Function

    Private Function DenotedType() As String
        Return ErrorTextWord(3)
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0119"
    End Function
End Class

Public Class CompilerErrorCS0118
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String
        Dim LineAfterColumn As String
        Dim LineBeforeColumn As String
        Dim DNName As String
        Dim EXName As String
        Dim S, T As String

        ' An exact match on these two messages replaces the identifier at the column with
        ' Strings.Left or Strings.Right. Any other text goes to the general checks below.
        Select Case ErrorText()
            Case "'System.Windows.Forms.Control.Left' denotes a 'property' where a 'method' was expected"
                S = "Strings.Left"
            Case "'System.Windows.Forms.Control.Right' denotes a 'property' where a 'method' was expected"
                S = "Strings.Right"
            Case Else
                GoTo generalchecks
        End Select
        LineAfterColumn = Me.LineAfterColumn
        LineBeforeColumn = Me.LineBeforeColumn
        ' Replaces the identifier at the column with S and keeps what follows it. For "Left(s, 2)"
        ' with an IdentifierLength of 4, the result is "Strings.Left(s, 2)".
        T = LineBeforeColumn & S & Mid(LineAfterColumn, IdentifierLength(LineAfterColumn) + 1)
        Fixed = True
        Return T
' Splitting "'X' denotes a 'property' where a 'method' was expected" on spaces puts 'property' at
' index 3 and 'method' at index 6. DenotesName and ExpectedName read these indices and strip the
' quotes.
generalchecks: DNName = DenotesName()
        EXName = ExpectedName()
        If (DNName = "property" Or DNName = "variable" Or DNName = "field") And EXName = "method" Then
            Return FixFoundPropertyWhereMethodWasExpected()
        End If
        If DNName = "property" And EXName = "class" Then Return FixFoundPropertyWhereClassWasExpected()
        If DNName = "field" And EXName = "class" Then Return FixFoundFieldWhereClassWasExpected()
        If DNName = "class" And EXName = "variable" Then Return FixFoundClassWhereVariableWasExpected()

        Return MyBase.FixLine
    End Function

    ''' <summary>
    ''' Wraps the expression after the first ")" in parentheses. Given "(Foo)bar;", where
    ''' ExpressionStartingAt returns "bar", the result is "(Foo) (bar);". The untrimmed expression
    ''' length decides where the kept remainder starts.
    ''' </summary>
    Private Function FixFoundClassWhereVariableWasExpected() As String
        Dim S As String
        Dim LineAfterColumn As String
        Dim U As Integer
        Dim LineBeforeColumn As String

        LineAfterColumn = Me.LineAfterColumn
        U = InStr(LineAfterColumn, ")")
        If U = 0 Then Return MyBase.FixLine
        S = ExpressionStartingAt(Mid(LineAfterColumn, U + 1))
        LineBeforeColumn = Me.LineBeforeColumn
        S = LineBeforeColumn & Left(LineAfterColumn, U) & " (" & Trim(S) & ")" & Right(LineAfterColumn, LineAfterColumn.Length - U - S.Length)
        Fixed = True
        Return S
    End Function

    ''' <summary>
    ''' If the trimmed text before the column ends with " is", that word becomes " == ". For
    ''' example, "if (a is" plus "B)" gives "if (a == B)".
    ''' </summary>
    Private Function FixFoundFieldWhereClassWasExpected() As String
        Dim S As String
        Dim LineBeforeColumn As String

        LineBeforeColumn = Trim(Me.LineBeforeColumn)
        If Len(LineBeforeColumn) > 2 Then
            If Right(LineBeforeColumn, 3) = " is" Then
                S = Left(LineBeforeColumn, Len(LineBeforeColumn) - 3) & " == " & Me.LineAfterColumn
                Fixed = True
                Return S
            End If
        End If
        Return MyBase.FixLine
    End Function
    ''' <summary>
    ''' Turns the first "(" at or after the column into "[" and its matching ")" into "]", using V
    ''' as the nesting depth. InStr is 1-based and Chars is 0-based, so the scan starts just after
    ''' "(". With T = "Items(f(x)) = 1", the close at index 10 drops V to -1, and Mid(T, 12) appends
    ''' " = 1". The result is "Items[f(x)] = 1".
    ''' </summary>
    Private Function FixFoundPropertyWhereMethodWasExpected() As String
        Dim S, T As String
        Dim U As Integer
        Dim V As Integer
        Dim X As System.Text.StringBuilder
        Dim C As Char
        Dim I As Integer

        S = Me.LineText()
        T = Mid(S, Column)
        'The parens after the name become brackets. U, used as an index into T, points just past the
        'opening parens.
        U = InStr(T, "(")
        If U = 0 Then Return MyBase.FixLine
        X = New System.Text.StringBuilder
        X.Append(Left(S, Column - 1))
        X.Append(Left(T, U - 1) & "[")
        V = 0
        For I = U To T.Length - 1
            C = T.Chars(I)
            Select Case C
                Case "("c
                    V += 1
                    X.Append(C.ToString)
                Case ")"c
                    V -= 1
                    If V = -1 Then
                        X.Append("]")
                        X.Append(Mid(T, I + 2))
                        Fixed = True
                        Return X.ToString
                    Else
                        X.Append(C.ToString)
                    End If
                Case Else
                    X.Append(C.ToString)
            End Select
        Next

        ' When no matching ")" is found, the partly converted text is returned and Fixed stays
        ' False.
        Return X.ToString
    End Function

    ''' <summary>
    ''' If the identifier at the column contains a dot, everything up to the first dot is dropped,
    ''' so "obj.Type" becomes "Type". U is measured in a prefix of LineAfterColumn, so the same
    ''' position is valid in the full text.
    ''' </summary>
    Private Function FixFoundPropertyWhereClassWasExpected() As String
        Dim T As String
        Dim LineAfterColumn As String
        Dim U As Integer

        LineAfterColumn = Me.LineAfterColumn
        T = Left(LineAfterColumn, IdentifierLength(LineAfterColumn))
        U = InStr(T, ".")
        If U = 0 Then Return MyBase.FixLine
        Fixed = True
        Return Me.LineBeforeColumn & Mid(LineAfterColumn, U + 1)
    End Function

    Private Function DenotesName() As String
        Dim S() As String
        S = Split(Me.ErrorText, " ")
        DenotesName = S(3)
        DenotesName = Replace(DenotesName, "'", "")
    End Function
    Private Function ExpectedName() As String
        Dim S() As String
        S = Split(Me.ErrorText, " ")
        ExpectedName = S(6)
        ExpectedName = Replace(ExpectedName, "'", "")
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0118"
    End Function
End Class
