''' <summary>
''' Common base for every token, line and collection the converter builds. Each Is* check answers
''' False here, and a subclass overrides only the checks that describe itself. This lets any object
''' be asked about any kind without a cast. ToCSharp yields no text unless overridden.
''' </summary>
Public MustInherit Class VBConverterObject
    Implements IVBConverterObject

    ''' <summary>
    ''' Backing field for Id. It holds the creation number given by the constructor until something
    ''' assigns Id.
    ''' </summary>
    Private m_Id As Integer

    ''' <summary>
    ''' Shared, so one handler attached here hears conversion events from every object of every
    ''' subclass, and stays attached until removed.
    ''' </summary>
    Public Shared Event ConversionEvent(ByVal eventType As ModConversionEventTypes.ConversionEventType, ByVal obj1 As Object, ByVal obj2 As Object, ByVal msg As String)

    ''' <summary>
    ''' One counter shared by every subclass. It is never reset, so ids keep rising for the life of
    ''' the process and do not restart at 1 for each converted file.
    ''' </summary>
    Private Shared maxId As Integer = 0

    ''' <summary>
    ''' No other constructor is declared, so every subclass constructor, whether written out or
    ''' implicit, runs this one. That is how each object gets an id at creation.
    ''' </summary>
    Sub New()

        ' The first object created gets 1, the second 2, and so on. Ids are unique only while
        ' nobody assigns Id afterwards.
        maxId = maxId + 1
        ' This goes through the Overridable property, so a subclass override of Id runs before
        ' that subclass's own constructor body has run.
        Id = maxId

    End Sub

    ''' <summary>
    ''' Public and overridable, so the value set in the constructor can be replaced later.
    ''' </summary>
    Public Overridable Property Id() As Integer
        Get
            ' Returns the last value stored through Set. This is the creation number unless it was
            ' replaced later.
            Return m_Id
        End Get
        Set(ByVal Value As Integer)
            ' Any integer is accepted here, and maxId is not touched. Later objects therefore keep
            ' counting from the shared counter, not from the assigned value. For example, after
            ' three objects are created, setting one Id to 10 still gives the fourth object 4.
            m_Id = Value
        End Set
    End Property 'Id

    ''' <summary>
    ''' Visual Basic lets only the declaring class raise an event, so subclasses and other code
    ''' report through this method. obj1 and obj2 default to Nothing.
    ''' </summary>
    Public Shared Sub RaiseConversionEvent(ByVal eventType As ModConversionEventTypes.ConversionEventType, Optional ByVal obj1 As Object = Nothing, Optional ByVal obj2 As Object = Nothing, Optional ByVal msg As String = "")
        ' With no handler attached, RaiseEvent does nothing. With handlers, they run one after
        ' another on the calling thread before this returns. An exception thrown by a handler
        ' reaches the caller of RaiseConversionEvent.
        RaiseEvent ConversionEvent(eventType, obj1, obj2, msg)
    End Sub

    ''' <summary>
    ''' Pattern for all checks below: the base answers False, and only the class that represents
    ''' that kind overrides it to answer True. VariantToken.IsVariantToken and
    ''' VariableDeclarationLine.IsVariableDeclarationLine are examples.
    ''' </summary>
    Public Overridable Function IsAggregateClosureLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsAggregateLogicalLine() As Boolean
        ' IsAggregateLogicalLine, IsNamedAggregateLogicalLine and IsAggregateClosureLine are
        ' answered separately here. Overriding one leaves the others False unless they are
        ' overridden too.
        Return False
    End Function

    Public Overridable Function IsAssemblyAttributeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAssignmentLine() As Boolean
        ' IsAssignmentLine describes a whole line and IsAssignmentToken a single token. Neither
        ' base answer depends on the other.
        Return False
    End Function

    Public Overridable Function IsAttributeLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsSelectLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsStaticToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCaseLine() As Boolean
        ' Line and token checks of the same keyword are independent. A CaseToken answering True
        ' does not make a line answer IsCaseLine.
        Return False
    End Function

    Public Overridable Function IsCatchLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsCDateToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCCharToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCLngToken() As Boolean
        ' Each conversion check (CBool, CByte, CChar, CDate, CDbl, CInt, CLng, CSng, CStr, CType,
        ' DirectCast) has its own base answer. No check here looks at another, so a class meant to
        ' count as several kinds overrides each one.
        Return False
    End Function

    ''' <summary>
    ''' One of the three checks that also implement IVBConverterObject, so code holding only the
    ''' interface can call it.
    ''' </summary>
    Public Overridable Function IsClassLine() As Boolean Implements IVBConverterObject.IsClassLine
        Return False
    End Function

    Public Overridable Function IsConditionalIfThenLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsDelegateLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsDelegateNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsDelegateToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsEnumLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsImportsLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsInterfaceLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsNamespaceLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsBuiltInFunctionToken() As Boolean
        ' This base answer is not built from the conversion checks. A token answering IsCIntToken
        ' still answers False here unless this is overridden as well.
        Return False
    End Function

    Public Overridable Function IsColonEqualsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCTypeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsDoLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsEndClassLine() As Boolean
        ' IsEndClassLine, IsEndFunctionOrSubLine, IsEndRoutineLine and IsEndSelectLine are
        ' separate answers. Overriding one of them changes only that one.
        Return False
    End Function

    Public Overridable Function IsEndFunctionOrSubLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsEndSelectLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsExitAggregateLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsExitFunctionLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsExitRoutineLine() As Boolean
        ' IsExitRoutineLine, IsExitFunctionLine and IsExitAggregateLine are each False here. A
        ' line that should satisfy more than one of them overrides each.
        Return False
    End Function

    Public Overridable Function IsExternalType() As Boolean
        ' IsExternalType, IsExternalObject, IsExternalModule and IsExternalMemberInfo are answered
        ' independently. None of them implies another at this level.
        Return False
    End Function

    Public Overridable Function IsLabelLine() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' VariableDeclarationLine.Match treats any line whose first logical token answers True here as
    ''' a variable declaration.
    ''' </summary>
    Public Overridable Function IsModifierToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsToken() As Boolean
        ' This answers False even for token classes unless they or a parent override it. So a True
        ' from any specific token check does not by itself make IsToken True.
        Return False
    End Function

    Public Overridable Function IsInheritsLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsLoopLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsModuleLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsNamedAggregateLogicalLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsOnErrorGotoLabelLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsReturnLine() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Also implements IVBConverterObject, like IsClassLine and IsIdentifierToken.
    ''' </summary>
    Public Overridable Function IsTypeLine() As Boolean Implements IVBConverterObject.IsTypeLine
        Return False
    End Function

    ''' <summary>
    ''' VariableDeclarationLine answers True.
    ''' </summary>
    Public Overridable Function IsVariableDeclarationLine() As Boolean
        ' The override sits on VariableDeclarationLine, so any class derived from it also answers
        ' True unless it overrides again.
        Return False
    End Function

    Public Overridable Function IsAdditionToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAdditionEqualsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAddHandlerToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAddressOfToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAggregateNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAliasToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAndAlsoToken() As Boolean
        ' IsAndAlsoToken, IsAndToken, IsOrToken, IsOrElseToken, IsXorToken and IsLogicalToken are
        ' separate base answers. A class that is both a specific operator and a logical token
        ' overrides both checks.
        Return False
    End Function

    Public Overridable Function IsAndToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAnsiToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsArgumentNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsArrayEndToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsArrayStartToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsArrayToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAssemblyToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAssignmentToken() As Boolean
        ' The compound checks such as IsAdditionEqualsToken and IsConcatenationEqualsToken do not
        ' feed into this one. Each stays False here until overridden.
        Return False
    End Function

    Public Overridable Function IsAsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAttributeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAttributeStartToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAttributeEndToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAutoToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsBackslashToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsBinaryToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsBlankToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsBooleanValueToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsBooleanVariableTypeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsByRefOrByValToken() As Boolean
        ' Overriding IsByRefToken or IsByValToken alone leaves this check False. It has its own
        ' base answer.
        Return False
    End Function

    Public Overridable Function IsByRefToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsByValToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCallToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCaseToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCatchToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCBoolToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCByteToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCDblToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCharacterToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCharsetModifierToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCIntToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsClassToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsClassNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCommaToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCommentToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCompareToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsConcatenationToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsConcatenationEqualsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsConstantNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsConstToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCSngToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCStrToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsDateToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsDecimalToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsDeclareToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsDefaultCompilerError() As Boolean
        Return False
    End Function

    Public Overridable Function IsDefiningIdentifierToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsDivisionEqualsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsDefaultToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' A separate check from IsDefiningIdentifierToken. Overriding one does not change the other.
    ''' </summary>
    Public Overridable Function IsDefiningIdentifier() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' VariableDeclarationLine names DimToken by its System.Type through DefiningToken, not through
    ''' this check. The two answers come from different places.
    ''' </summary>
    Public Overridable Function IsDimToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsDirectCastToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsDivisionToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsDoToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsEachToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsElseIfToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsElseToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsEndRoutineLine() As Boolean
        ' Separate from IsEndFunctionOrSubLine. A line answering True to one still answers False
        ' to the other unless both are overridden.
        Return False
    End Function

    Public Overridable Function IsEndToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsEnumMemberLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsEnumMemberNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsEnumNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsEnumToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsEventNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsExitToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsEqualsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsErrorToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsEventToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsExceptionNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsExplicitToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsExponentiationToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsExternalFunctionNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsExternalMemberInfo() As Boolean
        Return False
    End Function

    Public Overridable Function IsExternalMethodAliasToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsExternalMethodClauseToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsExternalMethodLibToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsExternalMethodNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsExternalObject() As Boolean
        Return False
    End Function

    Public Overridable Function IsExternalSubNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsExternalSourceToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsFalseToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsFinallyToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsFloatingPointToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsForToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsForEachLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsFriendToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsFunctionLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsFunctionNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsFunctionToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsGetToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsGetTypeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsGoSubToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsGotoToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsGreaterThanOrEqualToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsGreaterThanToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsHandlesToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsHexToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Also implements IVBConverterObject. Overriding it changes the answer seen through the
    ''' interface as well.
    ''' </summary>
    Public Overridable Function IsIdentifierToken() As Boolean Implements IVBConverterObject.IsIdentifierToken
        Return False
    End Function

    Public Overridable Function IsIfThenToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsIfToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsImplementsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsImportAliasNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsImportsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsImportTypeNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsIdentifierReferenceToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsInformationFunctionToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsInheritsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsIntegerToken() As Boolean
        ' IsIntegerToken, IsIntegerTypeToken and IsIntegerVariableTypeToken are three independent
        ' answers. Overriding one does not change the other two.
        Return False
    End Function

    Public Overridable Function IsIntegerTypeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsIntegerVariableTypeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsInterfaceMemberNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsInterfaceReferenceToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsInterfaceToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsInterfaceNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsInToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsIsEqualToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsIsNothingToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsIsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsKeywordToken() As Boolean
        ' Keyword tokens such as Dim or Class answer True here only where a class overrides this
        ' check. The specific checks like IsDimToken do not feed into it.
        Return False
    End Function

    Public Overridable Function IsLabelIdentifierToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsLabelToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsLeftParenToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsLeftShiftToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsLessThanOrEqualToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsLessThanToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsLibToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsLineContinuationToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsLineSplitToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsLiteralToken() As Boolean
        ' Independent of IsStringToken, IsNumericToken, IsBooleanValueToken and IsCharacterToken.
        ' A class counted as both a literal and one of those overrides each check.
        Return False
    End Function

    Public Overridable Function IsLogicalToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsLoopToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsMathematicalOperatorToken() As Boolean
        ' IsMathematicalOperatorToken and IsOperatorToken are separate. Neither is derived from
        ' IsAdditionToken, IsSubtractionToken, IsMultiplicationToken or IsDivisionToken.
        Return False
    End Function

    Public Overridable Function IsMeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsModuleNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsModuleToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsModulusToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsMultiplicationEqualsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsMultiplicationToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsMustInheritToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsMustOverrideToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsMyBaseToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsMyClassToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsNamespaceNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsNamespaceToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsNewToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsNextToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsNotEqualToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsNothingToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsNotInheritableToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsNotOverridableToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsNotToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsNumericToken() As Boolean
        ' Not built from IsIntegerToken, IsFloatingPointToken, IsDecimalToken, IsHexToken or
        ' IsOctalToken. Each of those keeps its own False here.
        Return False
    End Function

    Public Overridable Function IsNumericTypeNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsNumericVariableNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsObjectToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsOctalToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsOffToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsOnToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsOperatorToken() As Boolean
        ' A class answering True to a specific operator check still answers False here unless this
        ' is also overridden.
        Return False
    End Function

    Public Overridable Function IsOptionalToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsOptionToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsOrElseToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsOrToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsOverloadsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsOverridableToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsOverridesToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsParamArrayToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsParenthesisToken() As Boolean
        ' Independent of IsLeftParenToken and IsRightParenToken. Overriding those does not make
        ' this True.
        Return False
    End Function

    Public Overridable Function IsPoundConstToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsPoundEndToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsPoundElseToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsPoundElseIfToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsPoundExternalSourceToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsPoundIfToken() As Boolean
        ' The preprocessor checks (IsPoundIfToken, IsPoundElseToken, IsPoundElseIfToken,
        ' IsPoundEndToken) are apart from IsIfToken, IsElseToken, IsElseIfToken and IsEndToken.
        ' Neither group implies the other here.
        Return False
    End Function

    Public Overridable Function IsPoundRegionToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsPreserveToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsPrivateToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsPropertyGetLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsPropertyLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsPropertyNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsPropertySetLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsPropertyToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsProtectedToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsPublicToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsRaiseEventToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' VariableDefinition.GetNameIndex skips tokens that answer True here when it looks for the
    ''' variable name.
    ''' </summary>
    Public Overridable Function IsReadOnlyToken() As Boolean
        ' Unlike WithEvents tokens, the VariableDefinition constructor does not remove ReadOnly
        ' tokens from the identifier reference tokens. They are only skipped when the name index
        ' is chosen.
        Return False
    End Function

    Public Overridable Function IsReDimToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsRegionToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsRelationalOperatorToken() As Boolean
        ' Not derived from IsLessThanToken, IsGreaterThanToken, IsNotEqualToken or the other
        ' comparison checks. Each is overridden separately.
        Return False
    End Function

    Public Overridable Function IsRemoveHandlerToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsRemToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsResumeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsReturnToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsRightParenToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsRightShiftToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsRoutineLineAbstract() As Boolean
        Return False
    End Function

    Public Overridable Function IsRoutineNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsSelectToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsSetToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsShadowsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsSharedToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsShiftToken() As Boolean
        ' Independent of IsLeftShiftToken and IsRightShiftToken at this level.
        Return False
    End Function

    Public Overridable Function IsShortToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsSimpleIfThenLine() As Boolean
        ' IsSimpleIfThenLine, IsConditionalIfThenLine and IsElseLine are separate answers. A line
        ' overriding one still answers False to the others.
        Return False
    End Function

    Public Overridable Function IsElseLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsSingleToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsSpecialCharacterToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsStepToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsStopToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsStrictToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsStringToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsStructureNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsStructureToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsSubLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsSubNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsSubToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsSubtractionEqualsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsSubtractionToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsSuperclassReferenceToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsSyncLockToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsThenToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsThrowToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsToToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsTrueToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsTryToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsTypeNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsTypeOfToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsShortVariableTypeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsTypeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsUndefinedToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsUnicodeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsUntilToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsValueToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsVariableConstantNameToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' VariableNameToken answers True.
    ''' </summary>
    Public Overridable Function IsVariableNameToken() As Boolean
        ' VariableDefinition.CreateNameToken wraps each declared name in a VariableNameToken.
        ' Names built that way answer True here, while other name tokens keep False unless
        ' overridden.
        Return False
    End Function

    ''' <summary>
    ''' VariantToken answers True.
    ''' </summary>
    Public Overridable Function IsVariantToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' VBConverterIndexedObjectCollection does not override this, so it answers False for that
    ''' class.
    ''' </summary>
    Public Overridable Function IsVBConverterObjectCollection() As Boolean
        Return False
    End Function

    Public Overridable Function IsVbCrLfToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsVbTabToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsVBVariableTypeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsVisibilityToken() As Boolean
        ' Not derived from IsPublicToken, IsPrivateToken, IsProtectedToken or IsFriendToken. A
        ' visibility keyword class overrides both this and its specific check.
        Return False
    End Function

    Public Overridable Function IsWhenToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsWhileToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsWithLine() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' VariableDefinition sets its WithEvents flag for tokens that answer True here, and
    ''' GetNameIndex skips them.
    ''' </summary>
    Public Overridable Function IsWithEventsToken() As Boolean
        ' Besides setting the flag, the VariableDefinition constructor calls
        ' RemoveFromIdentifierReferenceTokens on every token in its range that answers True here.
        Return False
    End Function

    Public Overridable Function IsWithToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsWriteOnlyToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsXorToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsExternalModule() As Boolean
        ' A separate answer from IsModuleLine and IsExternalType. Overriding those leaves this
        ' False.
        Return False
    End Function

    ''' <summary>
    ''' Objects that do not override this add nothing to the generated C#.
    ''' </summary>
    Public Overridable ReadOnly Property ToCSharp() As String Implements IVBConverterObject.ToCSharp
        Get
            ' This also implements IVBConverterObject.ToCSharp, so callers holding only the
            ' interface get a subclass override. VariableDefinition.ToCSharp appends
            ' Attributes.ToCSharp directly. An attributes object without an override therefore
            ' adds nothing before the type.
            Return ""
        End Get
    End Property

End Class 'VBConverterObject
