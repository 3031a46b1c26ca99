Option Strict Off

''' <summary>
''' Turns an UndefinedLine into a typed LogicalLine. It uses a fixed order of tests, and the first
''' test that succeeds decides the line kind. Each returned object is built directly from the
''' UndefinedLine.
''' </summary>
Public Class LineClassifier
    Inherits Classifier
    ''' <summary>
    ''' The result comes from four stages tried in turn: the Enum-block shortcut, the attribute,
    ''' blank and comment checks, the first-token Select, and the ordered Match chain. For example,
    ''' "End If" has the first token END and two logical tokens, and its second token is IF, so it
    ''' returns an EndIfLine without any Match call.
    ''' </summary>
    Shared ReadOnly Property [Classify](ByVal undefinedLine As UndefinedLine) As LogicalLine
        Get
            ' Inside an Enum block every line that is not blank, a comment or End Enum becomes a
            ' member, so the statement tests below never run there.
            If Not IsNothing(undefinedLine.Parent) AndAlso undefinedLine.Parent.IsEnumLine Then
                ' Within an Enum block the order is blank, then comment, then End Enum. A comment
                ' line is therefore never turned into a member.
                If BlankLine.Match(undefinedLine) Then
                    Return New BlankLine(undefinedLine)
                End If
                If CommentLine.Match(undefinedLine) Then
                    Return New CommentLine(undefinedLine)
                End If
                If EndEnumLine.Match(undefinedLine) Then
                    Return New EndEnumLine(undefinedLine)
                End If
                ' No Match is called here, so a line such as "Red = 1" inside an Enum becomes an
                ' EnumMemberLine whatever its shape.
                Return New EnumMemberLine(undefinedLine)
            End If
            ' Attributes are tested before blank and comment lines, and both before the
            ' first-token dispatch, which reads FirstLogicalToken.
            If AttributeLine.Match(undefinedLine) Then
                Return New AttributeLine(undefinedLine)
            End If
            If BlankLine.Match(undefinedLine) Then
                Return New BlankLine(undefinedLine)
            End If
            If CommentLine.Match(undefinedLine) Then
                Return New CommentLine(undefinedLine)
            End If
            ' Dispatch on the first token, ignoring case. Cases that find no match (Declare, End,
            ' For, Exit, Option, #End, #If) fall through to the pattern tests after this Select.
            Select Case undefinedLine.FirstLogicalToken.Value.ToUpper()
                ' Most cases in this Select return without calling any Match. For example, every
                ' line whose first token is Dim becomes a VariableDeclarationLine, and every line
                ' led by Case becomes a CaseLine.
                Case "CASE"
                    Return New CaseLine(undefinedLine)
                Case "CATCH"
                    Return New CatchLine(undefinedLine)
                ' The Sub form is tried before the Function form. A Declare line that matches
                ' neither leaves the Select and reaches the ExternalMethodLine test further down.
                Case "DECLARE"
                    If ExternalSubLine.Match(undefinedLine) Then
                        Return New ExternalSubLine(undefinedLine)
                    End If
                    If ExternalFunctionLine.Match(undefinedLine) Then
                        Return New ExternalFunctionLine(undefinedLine)
                    End If
                Case "DELEGATE"
                    Return New DelegateLine(undefinedLine)
                Case "DIM"
                    Return New VariableDeclarationLine(undefinedLine)
                Case "DO"
                    Return New DoLine(undefinedLine)
                Case "ELSE"
                    Return New ElseLine(undefinedLine)
                Case "ELSEIF"
                    Return New ElseIfLine(undefinedLine)
                Case "END"
                    ' A bare End has no second token, so it must be handled before
                    ' SecondLogicalToken is read.
                    If undefinedLine.LogicalTokenCount = 1 Then
                        Return New EndLine(undefinedLine)
                    End If
                    ' A second token not listed here, as in "End Foo", leaves this inner Select
                    ' and then the outer one, so the line goes on to the pattern tests.
                    Select Case undefinedLine.SecondLogicalToken.Value.ToUpper()
                        Case "CLASS"
                            Return New EndClassLine(undefinedLine)
                        Case "ENUM"
                            Return New EndEnumLine(undefinedLine)
                        Case "FUNCTION"
                            Return New EndFunctionLine(undefinedLine)
                        Case "GET"
                            Return New EndGetLine(undefinedLine)
                        Case "IF"
                            Return New EndIfLine(undefinedLine)
                        Case "INTERFACE"
                            Return New EndInterfaceLine(undefinedLine)
                        Case "MODULE"
                            Return New EndModuleLine(undefinedLine)
                        Case "NAMESPACE"
                            Return New EndNamespaceLine(undefinedLine)
                        Case "PROPERTY"
                            Return New EndPropertyLine(undefinedLine)
                        Case "SELECT"
                            Return New EndSelectLine(undefinedLine)
                        Case "SET"
                            Return New EndSetLine(undefinedLine)
                        Case "STRUCTURE"
                            Return New EndStructureLine(undefinedLine)
                        Case "SUB"
                            Return New EndSubLine(undefinedLine)
                        Case "SYNCLOCK"
                            Return New EndSyncLockLine(undefinedLine)
                        Case "TRY"
                            Return New EndTryLine(undefinedLine)
                        Case "WHILE"
                            Return New EndWhileLine(undefinedLine)
                        Case "WITH"
                            Return New EndWithLine(undefinedLine)
                    End Select
                ' ForLine.Match runs before ForEachLine.Match, so a line that could pass both
                ' becomes a ForLine.
                Case "FOR"
                    If ForLine.Match(undefinedLine) Then
                        Return New ForLine(undefinedLine)
                    End If
                    If ForEachLine.Match(undefinedLine) Then
                        Return New ForEachLine(undefinedLine)
                    End If
                ' Any line led by Get becomes a PropertyGetLine, and any line led by Set becomes
                ' one at the Set case. No further check of the line is made.
                Case "GET"
                    Return New PropertyGetLine(undefinedLine)
                Case "GOTO"
                    Return New GotoLine(undefinedLine)
                Case "NEXT"
                    Return New NextLine(undefinedLine)
                Case "EXIT"
                    ' Only the eight Exit kinds listed here are recognised. Any other second token
                    ' leaves the Select and continues to the pattern tests.
                    Select Case undefinedLine.SecondLogicalToken.Value.ToUpper()
                        Case "DO"
                            Return New ExitDoLine(undefinedLine)
                        Case "FOR"
                            Return New ExitForLine(undefinedLine)
                        Case "FUNCTION"
                            Return New ExitFunctionLine(undefinedLine)
                        Case "PROPERTY"
                            Return New ExitPropertyLine(undefinedLine)
                        Case "SELECT"
                            Return New ExitSelectLine(undefinedLine)
                        Case "SUB"
                            Return New ExitSubLine(undefinedLine)
                        Case "TRY"
                            Return New ExitTryLine(undefinedLine)
                        Case "WHILE"
                            Return New ExitWhileLine(undefinedLine)
                    End Select
                Case "INHERITS"
                    Return New InheritsLine(undefinedLine)
                Case "IMPORTS"
                    Return New ImportsLine(undefinedLine)
                Case "REDIM"
                    Return New ReDimLine(undefinedLine)
                Case "RETURN"
                    Return New ReturnLine(undefinedLine)
                Case "SELECT"
                    Return New SelectLine(undefinedLine)
                Case "SET"
                    Return New PropertySetLine(undefinedLine)
                Case "STOP"
                    Return New StopLine(undefinedLine)
                Case "TRY"
                    Return New TryLine(undefinedLine)
                Case "OPTION"
                    ' Only Strict, Compare and Explicit are recognised as Option kinds. Any other
                    ' second token continues to the pattern tests.
                    Select Case undefinedLine.SecondLogicalToken.Value.ToUpper()
                        Case "STRICT"
                            Return New OptionStrictLine(undefinedLine)
                        Case "COMPARE"
                            Return New OptionCompareLine(undefinedLine)
                        Case "EXPLICIT"
                            Return New OptionExplicitLine(undefinedLine)
                    End Select
                Case "LOOP"
                    Return New LoopLine(undefinedLine)
                Case "WHILE"
                    Return New WhileLine(undefinedLine)
                Case "NAMESPACE"
                    Return New NamespaceLine(undefinedLine)
                Case "IMPLEMENTS"
                    Return New ImplementsLine(undefinedLine)
                Case "SYNCLOCK"
                    Return New SyncLockLine(undefinedLine)
                Case "WITH"
                    Return New WithLine(undefinedLine)
                ' #Region needs no Match because it has only one target kind. #End below has two
                ' kinds and must test them.
                Case "#REGION"
                    Return New RegionLine(undefinedLine)
                Case "ADDHANDLER"
                    Return New AddHandlerLine(undefinedLine)
                Case "REMOVEHANDLER"
                    Return New RemoveHandlerLine(undefinedLine)
                Case "RAISEEVENT"
                    Return New RaiseEventLine(undefinedLine)
                Case "#END"
                    ' The region form is tested before the conditional End If form. A #End line
                    ' that fails both continues to the pattern tests.
                    If EndRegionLine.Match(undefinedLine) Then
                        Return New EndRegionLine(undefinedLine)
                    End If
                    If ConditionalEndIfLine.Match(undefinedLine) Then
                        Return New ConditionalEndIfLine(undefinedLine)
                    End If
                Case "#ELSE"
                    Return New ConditionalElseLine(undefinedLine)
                Case "#ELSEIF"
                    Return New ConditionalElseIfLine(undefinedLine)
                Case "#CONST"
                    Return New ConditionalConstantLine(undefinedLine)
                Case "#IF"
                    ' A #If line that fails ConditionalIfThenLine.Match gets no other conditional
                    ' kind. It continues to the pattern tests like any other unmatched line.
                    If ConditionalIfThenLine.Match(undefinedLine) Then
                        Return New ConditionalIfThenLine(undefinedLine)
                    End If
                Case "FINALLY"
                    Return New FinallyLine(undefinedLine)
                Case "THROW"
                    Return New ThrowLine(undefinedLine)

            End Select
            ' Order matters from here on: the first Match that succeeds decides the kind, so
            ' broader patterns must stay below narrower ones.
            If ConstantDeclarationLine.Match(undefinedLine) Then
                ' Constants are tested long before the general VariableDeclarationLine test, so a
                ' line that passes both becomes a ConstantDeclarationLine.
                Return New ConstantDeclarationLine(undefinedLine)
            End If
            ' The block If test runs before the single-line If test, so a line that could pass
            ' both becomes an IfThenLine.
            If IfThenLine.Match(undefinedLine) Then ' <--ugly!  
                Return New IfThenLine(undefinedLine)
            End If
            If SimpleIfThenLine.Match(undefinedLine) Then
                Return New SimpleIfThenLine(undefinedLine)
            End If
            ' The block headers Module, Class, Structure and Enum are tested in that order, before
            ' the Sub, Function and Property tests.
            If ModuleLine.Match(undefinedLine) Then
                Return New ModuleLine(undefinedLine)
            End If
            If ClassLine.Match(undefinedLine) Then
                Return New ClassLine(undefinedLine)
            End If
            If StructureLine.Match(undefinedLine) Then
                Return New StructureLine(undefinedLine)
            End If
            If EnumLine.Match(undefinedLine) Then
                Return New EnumLine(undefinedLine)
            End If
            ' The zero and minus-one targets are tested before the label form, so they get their
            ' own kinds.
            If OnErrorLine.Match(undefinedLine) Then
                ' OnErrorLine acts as a gate. If it matches but none of the GoTo or Resume Next
                ' kinds below match, the line falls through to the later tests rather than being
                ' rejected. For example, "On Error GoTo 0" passes the gate and the GoTo test, then
                ' stops at OnErrorGotoZeroLine.
                If OnErrorGotoLine.Match(undefinedLine) Then
                    If OnErrorGotoZeroLine.Match(undefinedLine) Then
                        Return New OnErrorGotoZeroLine(undefinedLine)
                    End If
                    If OnErrorGotoMinusOneLine.Match(undefinedLine) Then
                        Return New OnErrorGotoMinusOneLine(undefinedLine)
                    End If
                    If OnErrorGotoLabelLine.Match(undefinedLine) Then
                        Return New OnErrorGotoLabelLine(undefinedLine)
                    End If
                ElseIf OnErrorResumeNextLine.Match(undefinedLine) Then
                    Return New OnErrorResumeNextLine(undefinedLine)
                End If
            End If
            ' Reached by external declarations whose first token is not Declare, and by those that
            ' failed the Declare case above.
            If ExternalMethodLine.Match(undefinedLine) Then
                ' As in the Declare case, ExternalMethodLine is a gate, and the Sub form is tried
                ' before the Function form.
                If ExternalSubLine.Match(undefinedLine) Then
                    Return New ExternalSubLine(undefinedLine)
                End If
                If ExternalFunctionLine.Match(undefinedLine) Then
                    Return New ExternalFunctionLine(undefinedLine)
                End If
            End If
            ' Lines starting with Delegate were already returned above. Only lines with some other
            ' first token can reach this test.
            If DelegateLine.Match(undefinedLine) Then
                Return New DelegateLine(undefinedLine)
            End If
            ' Sub, Function, Property and Interface are tested in that order. All of them come
            ' after the external method tests, so a matching external declaration never arrives
            ' here.
            If SubLine.Match(undefinedLine) Then
                Return New SubLine(undefinedLine)
            End If
            If FunctionLine.Match(undefinedLine) Then
                Return New FunctionLine(undefinedLine)
            End If
            If PropertyLine.Match(undefinedLine) Then
                Return New PropertyLine(undefinedLine)
            End If
            If InterfaceLine.Match(undefinedLine) Then
                Return New InterfaceLine(undefinedLine)
            End If
            ' Labels are tested before declarations, assignments and calls, so an identifier
            ' ending in a colon is always a label.
            If LabelLine.Match(undefinedLine) Then
                Return New LabelLine(undefinedLine)
            End If
            ' Events are tested before variable declarations, so a line that passes both becomes
            ' an EventLine.
            If EventLine.Match(undefinedLine) Then
                Return New EventLine(undefinedLine)
            End If
            ' Dim-led lines were already taken by the first-token Select. This test handles
            ' declarations led by other tokens.
            If VariableDeclarationLine.Match(undefinedLine) Then
                Return New VariableDeclarationLine(undefinedLine)
            End If
            ' Assignments are tested before routine calls, so a line that passes both becomes an
            ' AssignmentLine.
            If AssignmentLine.Match(undefinedLine) Then
                Return New AssignmentLine(undefinedLine)
            End If
            If RoutineCallLine.Match(undefinedLine) Then
                Return New RoutineCallLine(undefinedLine)
            End If
            ' Last resort: any remaining line that ends in a right parenthesis is treated as a
            ' routine call.
            If undefinedLine.LastLogicalToken.IsRightParenToken() Then
                Return New RoutineCallLine(undefinedLine)
            End If
            ' An unclassified line is reported through the conversion event and returned as the
            ' UndefinedLine itself, so callers must handle that type.
            VBConverterObject.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.CannotClassifyLine, undefinedLine, Nothing, "Cannot Classify Line: " & undefinedLine.Text)
            Return undefinedLine
        End Get
    End Property
End Class
