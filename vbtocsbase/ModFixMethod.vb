Imports System.Reflection
Imports System.CodeDom.Compiler
Imports System.Text

''' <summary>
''' Handles CS0117. It treats word 0 of the compiler message as the type name and word 7 as the
''' member name that was not found on that type.
''' </summary>
Public Class CompilerErrorCS0117
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String
        Dim identifier As String

        Dim identifierColumn As Integer

        ' IdentifierPos gives the column of the identifier's first character, just after a
        ' top-level dot. A result of 0 means the identifier was not found, so the base fix is
        ' used.
        identifierColumn = IdentifierPos()
        identifier = Me.IdentifierName()
        If Me.IdentifierPos() < 1 Then
            Return MyBase.FixLine
        End If
        Dim currentLine As String = LineText()
        ' Holds the text from the identifier's first character to the end of the line. The later
        ' branches cut the identifier's length off its front to get what follows it.
        Dim oldIdentifier As String = Mid(currentLine, identifierColumn)

        Dim members() As MemberInfo
        Dim member As MemberInfo

        Dim newLine As New Text.StringBuilder

        Dim unbracketedExpr As String

        Dim compiledAssembly As System.Type

        Dim startIdentifier As Integer

        Dim c As Char
        Dim j As Integer
        Dim parenCnt As Integer

        ' Example: in "x = obj.Foo(1)" with Foo at column 9, the character at 9 + 3 is "(", so the
        ' call form is rewritten as an index.
        If Mid(currentLine, identifierColumn + identifier.Length, 1) = "(" Then
            'we are dealing with an array
            newLine.Append(Left(currentLine, identifierColumn - 2) & "[")
            ' Removes the identifier and its opening parenthesis: "Foo(1)" has length 6, 6 - 3 - 1
            ' = 2, which leaves "1)".
            oldIdentifier = Right(oldIdentifier, oldIdentifier.Length - identifier.Length - 1)
            ' Counts nesting so that inner parentheses are copied as they are. Only the ")" that
            ' takes the count to -1 closes the index. The example ends as "x = obj[1]", with
            ' Mid(..., j + 2) adding whatever follows that ")".
            parenCnt = 0
            For j = 0 To oldIdentifier.Length - 1
                c = oldIdentifier.Chars(j)
                Select Case c
                    Case "("
                        parenCnt += 1
                        newLine.Append(c.ToString)
                    Case ")"
                        parenCnt -= 1
                        If parenCnt = -1 Then
                            'the final bracket
                            newLine.Append("]")
                            newLine.Append(Mid(oldIdentifier, j + 2))
                            Fixed = True
                            FixMethod = ModFixMethod.FixMethod.CS0117_Replace_Parens_With_Brackets
                            Return newLine.ToString
                        Else
                            newLine.Append(c.ToString)
                        End If
                    Case Else
                        newLine.Append(c.ToString)
                End Select
            Next j
            ' Reached only when no matching ")" is found. The line then holds the "[" and the rest
            ' of the text, copied unchanged.
            Fixed = True
            FixMethod = ModFixMethod.FixMethod.CS0117_Replace_Parens_With_Brackets
            Return newLine.ToString
        End If

        ' These well-known names are given the module they live in. The match ignores case, so
        ' "msgbox" also becomes "Interaction.MsgBox".
        Select Case identifier.ToUpper
            Case Is = "MSGBOX"
                unbracketedExpr = "Interaction.MsgBox"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case "IIF"
                unbracketedExpr = "Interaction.IIf"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case "LEFT"
                unbracketedExpr = "Strings.Left"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case "RIGHT"
                unbracketedExpr = "Strings.Right"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case Else
                Dim reference As AssemblyReference
                Dim ex As Exception

                ' Looks up the type named in the message in each project reference. The first
                ' member whose name matches the identifier ignoring case supplies its real
                ' spelling, and the GoTo skips the remaining fallbacks.
                For Each reference In Project.References.Contents
                    Try
                        ' GetType can throw for a reference that fails to load. The catch treats
                        ' that reference as not holding the type, so the search goes on.
                        compiledAssembly = reference.Assembly.Assembly.GetType(Me.TypeName)
                    Catch ex
                        compiledAssembly = Nothing
                    End Try
                    If Not IsNothing(compiledAssembly) Then
                        members = compiledAssembly.GetMembers
                        For Each member In members
                            If member.Name.ToUpper = identifier.ToUpper Then
                                unbracketedExpr = member.Name
                                FixMethod = ModFixMethod.FixMethod.CS0117_Bad_Case
                                GoTo readybuildline
                            End If
                        Next member
                    End If
                Next reference
                'sadly, imports Module names in .Net are completely
                'valid... and hence the refactorer sometimes shows them
                'prefixed in an unbuildable form
                startIdentifier = InStr(CompleteIdentifierName(), ".")
                ' CompleteIdentifierName is the identifier text at the error column. If it holds a
                ' dot, everything from the column through the first dot is removed: for
                ' "Module1.Foo", InStr gives 8 and the line continues from "Foo". This step works
                ' from Column, not from identifierColumn.
                If startIdentifier > 0 Then
                    newLine.Append(LineBeforeColumn() & Mid(LineAfterColumn, startIdentifier + 1))
                    Fixed = True
                    FixMethod = ModFixMethod.FixMethod.CS0117_Incorrect_Module_Prefix
                    Return newLine.ToString()
                End If
                ' Switches the suffix either way: "Foo_Renamed" becomes "Foo" and "Foo" becomes
                ' "Foo_Renamed". A later pass can therefore undo a rename that did not help.
                If IsRenamedTerm(identifier) Then
                    unbracketedExpr = UnrenameTerm(identifier)
                Else
                    unbracketedExpr = identifier & "_Renamed"
                End If
                FixMethod = ModFixMethod.FixMethod.CS0117_Name_Rename
        End Select
readybuildline:
        ' Builds the line from the text before the identifier, the replacement, and the text after
        ' the identifier. The length of the original identifier is what fixes the cut, however
        ' long the replacement is.
        newLine.Append(Left(currentLine, identifierColumn - 1) & unbracketedExpr)
        newLine.Append(Right(oldIdentifier, oldIdentifier.Length - identifier.Length))

        Fixed = True

        Return newLine.ToString
    End Function

    ''' <summary>
    ''' Follows the same steps as FixLine except the parenthesis-to-bracket branch. It also has no
    ''' Try around GetType, so an exception from a reference escapes to the caller. When the
    ''' identifier is not found, it returns the base FixLine result.
    ''' </summary>
    Public Overrides Function RefixLine() As String
        Dim identifier As String

        Dim identifierColumn As Integer

        identifierColumn = IdentifierPos()
        identifier = Me.IdentifierName()
        If Me.IdentifierPos() < 1 Then
            Return MyBase.FixLine
        End If
        Dim currentLine As String = LineText()
        Dim oldIdentifier As String = Mid(currentLine, identifierColumn)

        Dim members() As MemberInfo
        Dim member As MemberInfo

        Dim newLine As New Text.StringBuilder

        Dim unbracketedExpr As String

        Dim compiledAssembly As System.Type

        Dim startIdentifier As Integer

        Select Case identifier.ToUpper
            Case Is = "MSGBOX"
                unbracketedExpr = "Interaction.MsgBox"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case "IIF"
                unbracketedExpr = "Interaction.IIf"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case "LEFT"
                unbracketedExpr = "Strings.Left"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case "RIGHT"
                unbracketedExpr = "Strings.Right"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case Else
                Dim reference As AssemblyReference

                For Each reference In Project.References.Contents
                    ' Without the Try used in FixLine, a reference whose assembly cannot be read
                    ' ends this method with an exception.
                    compiledAssembly = reference.Assembly.Assembly.GetType(Me.TypeName)
                    If Not IsNothing(compiledAssembly) Then
                        members = compiledAssembly.GetMembers
                        For Each member In members
                            If member.Name.ToUpper = identifier.ToUpper Then
                                unbracketedExpr = member.Name
                                FixMethod = ModFixMethod.FixMethod.CS0117_Bad_Case
                                GoTo readybuildline
                            End If
                        Next member
                    End If
                Next reference
                'sadly, imports Module names in .Net are completely
                'valid... and hence the refactorer sometimes shows them
                'prefixed in an unbuildable form
                startIdentifier = InStr(CompleteIdentifierName(), ".")
                If startIdentifier > 0 Then
                    newLine.Append(LineBeforeColumn() & Mid(LineAfterColumn, startIdentifier + 1))
                    Fixed = True
                    FixMethod = ModFixMethod.FixMethod.CS0117_Incorrect_Module_Prefix
                    Return newLine.ToString()
                End If
                If IsRenamedTerm(identifier) Then
                    unbracketedExpr = UnrenameTerm(identifier)
                Else
                    unbracketedExpr = identifier & "_Renamed"
                End If
                FixMethod = ModFixMethod.FixMethod.CS0117_Name_Rename
        End Select
readybuildline:
        newLine.Append(Left(currentLine, identifierColumn - 1) & unbracketedExpr)
        newLine.Append(Right(oldIdentifier, oldIdentifier.Length - identifier.Length))

        Fixed = True

        Return newLine.ToString
    End Function

    ''' <summary>
    ''' Removes the last eight characters, the length of "_Renamed". Callers check IsRenamedTerm
    ''' first, because a shorter term would give Left a negative length.
    ''' </summary>
    Private Function UnrenameTerm(ByVal term As String) As String
        Return Left(term, term.Length - "_Renamed".Length())
    End Function

    ''' <summary>
    ''' Terms shorter than the suffix are rejected before Right is called. A term that is exactly
    ''' "_Renamed" counts as renamed and unrenames to an empty string.
    ''' </summary>
    Private Function IsRenamedTerm(ByVal term As String) As Boolean
        If term.Length < "_Renamed".Length Then
            Return False
        End If
        If Right(term, "_Renamed".Length) = "_Renamed" Then
            Return True
        End If
        Return False
    End Function

    Private Function IdentifierName() As String
        Return Me.ErrorTextWord(7)
    End Function

    ''' <summary>
    ''' Takes the text from the error column and keeps the leading run that IdentifierLength counts
    ''' as an identifier, which can include dots.
    ''' </summary>
    Private Function CompleteIdentifierName() As String
        Dim completeName As String
        Dim lngName As Integer
        Dim identifier As String

        identifier = LineAfterColumn()
        lngName = IdentifierLength(identifier)
        completeName = Left(identifier, lngName)

        Return completeName
    End Function

    Private Function TypeName() As String
        Return Me.ErrorTextWord(0)
    End Function

    ''' <summary>
    ''' Scans from the error column and returns the column just after the first dot at parenthesis
    ''' depth 0 that is followed by the identifier text. For "x = obj.Foo(1)" with Column 5, the dot
    ''' is at j = 4, so the result is 9. Dots inside parentheses are skipped. The match only
    ''' compares the prefix, so ".FooBar" also matches "Foo".
    ''' </summary>
    Private Function IdentifierPos() As Integer
        Dim identifier As String
        Dim j As Integer

        Dim strLine As String = LineText()
        Dim excerpt As String = Mid(strLine, Column)
        Dim c As String

        Dim paren As Integer
        paren = 0

        identifier = Me.IdentifierName()

        For j = 1 To excerpt.Length
            c = Mid(excerpt, j, 1)
            Select Case c
                Case "("
                    paren += 1
                Case ")"
                    paren -= 1
                Case "."
                    If paren = 0 Then
                        If Mid(excerpt, j + 1, identifier.Length) = identifier Then
                            Return (j + Column())
                        End If
                    End If
            End Select
        Next j
        Return 0
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0117"
    End Function

End Class

''' <summary>
''' Handles CS0109 by deleting a "new" modifier from the line.
''' </summary>
Public Class CompilerErrorCS0109
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    ''' <summary>
    ''' Removes the first "new" and the single character after it. For "public new void F()" (length
    ''' 19, "new" at 8), it keeps "public " and Right(line, 19 - 8 - 3) gives "void F()". If "new"
    ''' is not found, the line comes back unchanged and Fixed stays False.
    ''' </summary>
    Protected Overrides Function FixLine() As String

        Dim currentLine As String = LineText()

        Dim lngNew As Integer = InStr(currentLine, "new")
        Dim expr As String
        Dim len As Integer
        If lngNew = 0 Then
            Return currentLine
        End If
        expr = ""

        If lngNew > 1 Then
            expr = Left(currentLine, lngNew - 1)
        End If

        ' A value of 0 or less means nothing follows "new" plus one character, so only the prefix
        ' is kept.
        len = currentLine.Length - lngNew - 3
        If len > 0 Then
            expr = expr & Right(currentLine, currentLine.Length - lngNew - 3)
        End If
        Fixed = True
        Return expr
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0109"
    End Function
End Class

''' <summary>
''' Handles CS0106 by removing the modifier named in word 2 of the message.
''' </summary>
Public Class CompilerErrorCS0106
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Deletes the first occurrence of the modifier and leaves the spaces on both sides. "public
    ''' static class" with "static" becomes "public  class". If the modifier text is not on the
    ''' line, the base fix is used.
    ''' </summary>
    Protected Overrides Function FixLine() As String

        Dim fixedline As String
        Dim lngPos As Integer
        Dim currentLine As String = LineText()

        lngPos = InStr(currentLine, Modifier())
        If lngPos = 0 Then
            Return MyBase.FixLine
        End If
        fixedline = Left(currentLine, lngPos - 1) & Mid(currentLine, lngPos + Modifier.Length)

        Fixed = True
        Return fixedline
    End Function

    Private Function Modifier() As String
        Return Me.ErrorTextWord(2)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0106"
    End Function
End Class

''' <summary>
''' Handles CS0103, an unknown name taken from word 2 of the message. It swaps in a spelling that
''' compiles.
''' </summary>
Public Class CompilerErrorCS0103
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String

        Dim expr_ As String

        ' A wrongly cased "Value", such as "VALUE", is lowercased only inside a property setter,
        ' where "value" exists. Outside a setter it drops through to the Select, which has no
        ' match, so the base fix runs.
        If Name().ToUpper = "VALUE" And Name() <> "value" Then
            Dim logical As LogicalLine = Me.TargetLine.LogicalLine()
            If Not IsNothing(logical) Then
                If Not IsNothing(logical.ContainingPropertySetLine) Then
                    expr_ = "value"
                    GoTo writeFixedLine
                End If
            End If
        End If
        ' Qualifies bare VB string and interaction helpers with their module. The match ignores
        ' case, and any other name goes to the base fix.
        Select Case Name().ToUpper
            Case "REPLACE"
                expr_ = "Strings.Replace"
            Case "LEFT"
                expr_ = "Strings.Left"
            Case "LEN"
                expr_ = "Strings.Len"
            Case "LCASE"
                expr_ = "Strings.LCase"
            Case "UCASE"
                expr_ = "Strings.UCase"
            Case "TRIM"
                expr_ = "Strings.Trim"
            Case "MID"
                expr_ = "Strings.Mid"
            Case "RIGHT"
                expr_ = "Strings.Right"
            Case "MSGBOX"
                expr_ = "Interaction.MsgBox"
            Case "IIF"
                expr_ = "Interaction.IIf"
            Case Else
                Return MyBase.FixLine
        End Select


writeFixedLine:
        ' Replaces only the identifier at the error column, using IdentifierLength to find where
        ' it ends, and keeps the text after it unchanged.
        Dim c As String = LineAfterColumn()
        Dim fixedLine As String = LineBeforeColumn() & expr_ & Mid(c, IdentifierLength(c) + 1)
        Fixed = True
        Return fixedLine

    End Function

    Private Function Name() As String
        Return Me.ErrorTextWord(2)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0103"
    End Function
End Class

''' <summary>
''' Handles CS0075 by putting parentheses around the expression that follows a cast.
''' </summary>
Public Class CompilerErrorCS0075
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Finds the first ")" after the error column, taken as the end of the cast, and wraps the
    ''' expression after it. For "(int)-1;", if ExpressionStartingAt returns "-1", the result is
    ''' "(int) (-1);". Without a ")", the base fix is used.
    ''' </summary>
    Protected Overrides Function FixLine() As String

        Dim expr As String
        Dim identifierPosition As Integer

        Dim remainingLine As String = LineAfterColumn()

        identifierPosition = InStr(remainingLine, ")")
        If identifierPosition = 0 Then
            Return MyBase.FixLine
        End If
        expr = ExpressionStartingAt(Mid(remainingLine, identifierPosition + 1))
        ' The untrimmed expression length decides how much of the tail is cut, so surrounding
        ' spaces that Trim removes are not repeated.
        Dim fixedLine As String = LineBeforeColumn() & Left(remainingLine, identifierPosition) & " (" & Trim(expr) & ")" & Right(remainingLine, remainingLine.Length - identifierPosition - expr.Length)
        Fixed = True
        Return fixedLine
    End Function

    Private Function TypeName() As String
        Return Me.ErrorTextWord(4)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0075"
    End Function
End Class

''' <summary>
''' Handles CS0037, where null is given to a value type. The type is taken from word 4 of the
''' message.
''' </summary>
Public Class CompilerErrorCS0037
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String
        Dim defaultValue As String
        defaultValue = DefaultValueForType(TypeName())
        Dim remainingLine As String = LineAfterColumn()
        ' Drops four characters at the error column, the length of "null", and puts
        ' DefaultValueForType's text for the target type in their place.
        Dim fixedLine As String = LineBeforeColumn() & defaultValue & Right(remainingLine, remainingLine.Length - 4)
        Fixed = True
        Return fixedLine
    End Function

    Private Function TypeName() As String
        Return Me.ErrorTextWord(4)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0037"
    End Function
End Class

''' <summary>
''' Handles CS0030 by rewriting a cast as a System.Convert call on the identifier that follows it.
''' </summary>
Public Class CompilerErrorCS0030
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String

        Dim remainingLine As String = Me.LineAfterColumn()
        Dim before As String = Me.LineBeforeColumn()
        ' Drops the last character before the column, which is expected to be the cast's "(". The
        ' conversion call then takes the place of the whole cast.
        Dim brackettedLine As String = Left(before, before.Length - 1)
        ' Goes ahead only if the text at the column is the target type followed by ")" (ignoring
        ' case) or "*)". Otherwise the base fix runs.
        If Left(remainingLine, TypeTo().Length() + 1).ToUpper = TypeTo.ToUpper & ")" Or Left(remainingLine, 2) = "*)" Then
            Dim conversionMethod As String
            Dim arg As String
            ' In the "*)" form, three characters are dropped from the tail and four from the text
            ' before the column.
            If Left(remainingLine, 2) = "*)" Then
                remainingLine = Right(remainingLine, remainingLine.Length - 3)
                brackettedLine = Left(before, before.Length - 4)
            Else
                remainingLine = Right(remainingLine, remainingLine.Length - TypeTo.Length() - 1)
            End If
            ' Example: "x = (int)y;" with the column at "i" gives "x = " and "y;". If
            ' IdentifierLength returns 1, the result is "x = System.Convert.ToInt32(y);". Only the
            ' leading identifier is converted.
            Dim length As Integer = IdentifierLength(remainingLine)
            arg = Left(remainingLine, length)
            Select Case TypeTo.ToUpper
                Case "BOOL"
                    conversionMethod = "System.Convert.ToBoolean"
                Case "BYTE"
                    conversionMethod = "System.Convert.ToByte"
                Case "CHAR"
                    conversionMethod = "System.Convert.ToChar"
                ' A pointer-to-char target becomes a char array: a string operand gets
                ' ".ToCharArray ()", and any other operand is first passed through
                ' Convert.ToString.
                Case "CHAR*"
                    If TypeFrom.ToUpper = "STRING" Then
                        arg &= ".ToCharArray ()"
                    Else
                        arg = "System.Convert.ToString(" & arg & ").ToCharArray ()"
                    End If
                    brackettedLine &= arg & Mid(remainingLine, length + 1)
                    Fixed = True
                    Return brackettedLine
                Case "DATETIME"
                    conversionMethod = "System.Convert.ToDateTime"
                Case "DECIMAL"
                    conversionMethod = "System.Convert.ToDecimal"
                Case "DOUBLE"
                    conversionMethod = "System.Convert.ToDouble"
                Case "INT"
                    conversionMethod = "System.Convert.ToInt32"
                Case "INT16"
                    conversionMethod = "System.Convert.ToInt16"
                Case "INT32"
                    conversionMethod = "System.Convert.ToInt32"
                Case "INT64"
                    conversionMethod = "System.Convert.ToInt64"
                Case "SBYTE"
                    conversionMethod = "System.Convert.ToSByte"
                Case "SINGLE"
                    conversionMethod = "System.Convert.ToSingle"
                Case "STRING"
                    conversionMethod = "System.Convert.ToString"
                Case "UINT16"
                    conversionMethod = "System.Convert.ToUInt16"
                Case "UINT32"
                    conversionMethod = "System.Convert.ToUInt32"
                Case "UINT64"
                    conversionMethod = "System.Convert.ToUInt64"
                Case Else
                    Return MyBase.FixLine
            End Select
            brackettedLine = brackettedLine & conversionMethod & "(" & arg & ")" & Mid(remainingLine, length + 1)
            Fixed = True
            Return brackettedLine
        End If

        Return MyBase.FixLine
    End Function

    ''' <summary>
    ''' Takes word 3 of the message and strips a leading "System." when the name is longer than
    ''' seven characters, so "System.Int32" becomes "Int32". The comparison ignores case.
    ''' </summary>
    Private Function TypeFrom() As String
        Dim toTypeName As String = Me.ErrorTextWord(3)
        If toTypeName.Length > 7 Then
            If Left(toTypeName, 7).ToUpper = "SYSTEM." Then
                toTypeName = Right(toTypeName, toTypeName.Length - 7)
            End If
        End If
        Return toTypeName
    End Function

    ''' <summary>
    ''' Same as TypeFrom, but on word 5, the target type. Its result is matched against the Select
    ''' cases above.
    ''' </summary>
    Private Function TypeTo() As String
        Dim toTypeName As String = Me.ErrorTextWord(5)
        If toTypeName.Length > 7 Then
            If Left(toTypeName, 7).ToUpper = "SYSTEM." Then
                toTypeName = Right(toTypeName, toTypeName.Length - 7)
            End If
        End If
        Return toTypeName
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0030"
    End Function
End Class

''' <summary>
''' Handles CS0029 by converting the expression at the error column from word 4's type to word 6's
''' type.
''' </summary>
Public Class CompilerErrorCS0029
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Protected Overrides Function FixLine() As String

        Dim expr As String

        Dim rest As String = Me.LineAfterColumn
        Dim pre As String = Me.LineBeforeColumn
        ' When the target is bool and the tail has "=", every "=" in the tail is doubled into a
        ' comparison, and no conversion is done.
        Dim newExpr As String

        'special case: lhs_of_this_statement = bool
        If Me.ToType = "bool" And InStr(rest, "=") > 0 Then
            newExpr = pre & Replace(rest, "=", "==")
            Fixed = True
            Return newExpr
        End If

        'now, this could be because the fromtype
        'is already bracketed: sqrt(x)*4

        If Left(rest, Me.FromType.Length + 1) = Me.FromType & ")" Then
            ' A source type directly followed by ")" means the expression is already bracketed.
            ' The "(" before the column is moved into the tail so the converted expression
            ' includes it.
            rest = "(" & rest
            pre = Left(pre, pre.Length - 1)
        End If

        newExpr = pre

        ' ExpressionLength decides how much of the tail ConvertToType wraps. The rest of the tail
        ' is added back unchanged.
        expr = Left(rest, ExpressionLength(rest))

        newExpr = newExpr & Me.ConvertToType(expr, Me.ToType(), Me.FromType)
        newExpr = newExpr & Right(rest, rest.Length - expr.Length)

        Fixed = True
        Return newExpr
    End Function

    Private Function FromType() As String
        Return Me.ErrorTextWord(4)
    End Function

    Private Function ToType() As String
        Return Me.ErrorTextWord(6)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0029"
    End Function

End Class

''' <summary>
''' Handles CS0027 by deleting text at the error column.
''' </summary>
Public Class CompilerErrorCS0027
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String

        Dim fixedLine As String

        Dim c As String = LineAfterColumn()
        ' Deletes exactly five characters starting at the column. A tail shorter than five makes
        ' Right throw.
        fixedLine = LineBeforeColumn() & Right(c, c.Length - 5)
        Fixed = True
        Return fixedLine
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0027"
    End Function

End Class

''' <summary>
''' Handles CS0023 by putting parentheses around the operand of the operator named in word 1 of the
''' message.
''' </summary>
Public Class CompilerErrorCS0023
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function FixLine() As String

        Dim rest As String = LineAfterColumn()
        Dim remainder As String
        Dim identLen As Integer

        Dim oprtr As String = [Operator]()

        Dim fixedLine As String
        fixedLine = LineBeforeColumn() & oprtr & "("
        ' Skips past the operator and wraps the leading run that BooleanExpressionLength measures.
        ' For "!x == y" with a measured length of 1, the result is "!(x) == y".
        remainder = Right(rest, rest.Length - oprtr.Length)
        identLen = BooleanExpressionLength(remainder)

        fixedLine = fixedLine & Left(remainder, identLen) & ")" & Right(remainder, remainder.Length - identLen)
        Fixed = True
        Return fixedLine
    End Function

    Private Function [Operator]() As String
        Return Me.ErrorTextWord(1)
    End Function

    Private Function Type() As String
        Return Me.ErrorTextWord(9)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0023"
    End Function
End Class

Public Class CompilerErrorCS0021
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Handles CS0021. It looks at the previous fix on this line instead of editing the line
    ''' itself. With no previous fix, the base fix is used.
    ''' </summary>
    Protected Overrides Function FixLine() As String
        Dim cfe As CompilerErrorFix = LastCompilerErrorFix()
        If IsNothing(cfe) Then
            Return MyBase.FixLine()
        End If
        ' Only a CS0117 fix that turned parentheses into brackets counts. If that fix's Refix
        ' returns True, the line's current text is returned unchanged as this error's fix;
        ' otherwise the base fix runs.
        If cfe.CompilerError.ErrorNumber = "CS0117" And cfe.CompilerError.FixMethod = ModFixMethod.FixMethod.CS0117_Replace_Parens_With_Brackets Then
            If cfe.CompilerError.Refix Then
                Me.Fixed = True
                Return Me.TargetLine.Text
            End If
        End If
        Return MyBase.FixLine
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0021"
    End Function

End Class
