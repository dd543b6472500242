Option Explicit On
Option Infer Off
Option Strict On


''' <summary>
''' Base for every token, line and collection in the converter. Each Is check answers False here, so
''' a derived class overrides only the checks that should answer True for it. Any object can then be
''' asked any question without a type test or cast first. A new kind of piece needs its check
''' declared here returning False and overridden in the one class it describes; otherwise callers
''' holding a VBConverterObject cannot ask for it.
''' </summary>
Public MustInherit Class VBConverterObject
    Implements IVBConverterObject

#Region "Public virtual properties"
    '*****************************************************************************
    'Description:
    '   These are virtual methods that the VBConverterObject defines for the
    '   derived classes.  They allow a set of If statements to become
    '   commented code when converted.  This code is easier to debug 'cause
    '   of the comments.  For the most part I want to phase out these properties.
    '*****************************************************************************
    Public Overridable Function IsAggregateClosureLine() As Boolean
        ' Every check here is an instance method, so it needs an object to call on: asking a
        ' Nothing slot raises NullReferenceException before any answer. The closing-line checks
        ' (IsEndClassLine, IsEndSelectLine, IsEndIfLine and the like) are declared apart from this
        ' one, and the base links none of them to it.
        Return False
    End Function
    ''' <summary>
    ''' Separate from IsNamedAggregateLogicalLine; a named aggregate line answers True here only if
    ''' it overrides this too.
    ''' </summary>
    Public Overridable Function IsAggregateLogicalLine() As Boolean
        ' In the base this is also not tied to IsClassLine, IsModuleLine, IsStructureLine,
        ' IsInterfaceLine or IsEnumLine. Overriding any of those leaves this False.
        Return False
    End Function
    ''' <summary>
    ''' Declared apart from IsAttributeToken and IsAssemblyToken. An assembly-level attribute token
    ''' answers True to those two only if its own class overrides them as well.
    ''' </summary>
    Public Overridable Function IsAssemblyAttributeToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' A line check and its matching token check are separate members. A class overriding
    ''' IsAssignmentLine still answers False to IsAssignmentToken, and the reverse holds too.
    ''' </summary>
    Public Overridable Function IsAssignmentLine() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Separate from IsAttributeToken, IsAttributeStartToken and IsAttributeEndToken. An attribute
    ''' line's class must override this itself; its tokens answering True do not make the line
    ''' answer True.
    ''' </summary>
    Public Overridable Function IsAttributeLine() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' IsBlankLine and IsBlankToken are independent, so a blank line and a blank token inside a
    ''' line are told apart by which of the two a class overrides.
    ''' </summary>
    Public Overridable Function IsBlankLine() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Separate from IsCommentToken and IsRemToken. A comment line answers True to those only if
    ''' its own class overrides them.
    ''' </summary>
    Public Overridable Function IsCommentLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsCObjToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' In the base this has no link to IsConditionalIfThenLine or IsConditionalConstantLine.
    ''' Overriding one of the three leaves the other two False.
    ''' </summary>
    Public Overridable Function IsConditionalLine() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Separate from IsLineContinuationToken and IsLineSplitToken, which describe tokens rather
    ''' than whole lines.
    ''' </summary>
    Public Overridable Function IsContinueLine() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Separate from IsElseLine; overriding one does not change the answer of the other.
    ''' </summary>
    Public Overridable Function IsElseLineAbstract() As Boolean
        ' Also separate from IsElseIfLine and IsElseToken.
        Return False
    End Function
    Public Overridable Function IsEndIfLine() As Boolean
        ' Not built from IsEndToken and IsIfToken. A line whose tokens answer True to both still
        ' answers False here unless its class overrides this.
        Return False
    End Function
    Public Overridable Function IsFinallyLine() As Boolean
        ' IsFinallyLine and IsFinallyToken are overridden independently, and so are IsCatchLine
        ' and IsCatchToken.
        Return False
    End Function
    Public Overridable Function IsSelectLine() As Boolean
        ' IsSelectLine, IsSelectToken, IsCaseLine and IsEndSelectLine are four separate checks. A
        ' class overriding one of them leaves the others False.
        Return False
    End Function
    ''' <summary>
    ''' Separate from IsSharedToken. The two modifier checks can differ for the same object.
    ''' </summary>
    Public Overridable Function IsStaticToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsCaseLine() As Boolean
        ' A Case line answers True to IsCaseToken only if its class overrides that check too.
        Return False
    End Function
    Public Overridable Function IsCatchLine() As Boolean
        ' Not tied to IsTryToken or IsWhenToken. A Catch line's class decides each answer on its
        ' own.
        Return False
    End Function
    Public Overridable Function IsCDateToken() As Boolean
        ' The conversion check IsCDateToken is apart from IsDateToken, so a date type token and a
        ' CDate token can each answer True alone.
        Return False
    End Function
    Public Overridable Function IsCCharToken() As Boolean
        ' Separate from IsCharacterToken and IsSpecialCharacterToken.
        Return False
    End Function
    Public Overridable Function IsCDecToken() As Boolean
        ' Separate from IsDecimalToken and IsFloatingPointToken.
        Return False
    End Function
    Public Overridable Function IsCLngToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Only this check, IsTypeLine, IsIdentifierToken and ToTargetLanguage are bound to
    ''' IVBConverterObject. Every other check is reachable only through a VBConverterObject
    ''' reference, not through the interface.
    ''' </summary>
    Public Overridable Function IsClassLine() As Boolean Implements IVBConverterObject.IsClassLine
        ' Also kept apart from IsClassToken, IsClassNameToken and IsEndClassLine. Because this
        ' Overridable method implements the interface member, an override in a derived class is
        ' what callers holding an IVBConverterObject get too.
        Return False
    End Function
    ''' <summary>
    ''' IsConditionalIfThenLine, IsIfThenLine and IsSimpleIfThenLine are three separate checks. Each
    ''' kind of If line must override each one it should answer True to.
    ''' </summary>
    Public Overridable Function IsConditionalIfThenLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsCShortToken() As Boolean
        ' IsCShortToken, IsShortToken and IsShortVariableTypeToken are three separate checks. Each
        ' kind of Short token overrides only the ones it answers True to.
        Return False
    End Function
    Public Overridable Function IsDelegateLine() As Boolean
        ' Apart from IsDelegateToken and IsDelegateNameToken, and from IsAddressOfToken.
        Return False
    End Function
    Public Overridable Function IsDelegateNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsDelegateToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' IsEnumLine, IsEnumMemberLine, IsEnumToken, IsEnumNameToken and IsEnumMemberNameToken are all
    ''' independent. An enum's header line and its member lines answer different checks only through
    ''' their own overrides.
    ''' </summary>
    Public Overridable Function IsEnumLine() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Separate from IsCustomEventLine and IsCustomRaiseEventLine. A custom event line answers True
    ''' here only if its class overrides this as well.
    ''' </summary>
    Public Overridable Function IsEventLine() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Also separate from IsForToken, IsEachToken and IsNextToken.
    ''' </summary>
    Public Overridable Function IsForLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsIfThenLine() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Apart from IsImportsToken, IsImportAliasNameToken and IsImportTypeNameToken.
    ''' </summary>
    Public Overridable Function IsImportsLine() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Independent of IsInterfaceToken, IsInterfaceNameToken and IsImplementsToken.
    ''' </summary>
    Public Overridable Function IsInterfaceLine() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Separate from IsNamespaceToken and IsNamespaceNameToken.
    ''' </summary>
    Public Overridable Function IsNamespaceLine() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Not derived from IsInformationFunctionToken or from any conversion check such as
    ''' IsCIntToken.
    ''' </summary>
    Public Overridable Function IsBuiltInFunctionToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Kept apart from IsEqualsToken and IsAssignmentToken. A token answering True here answers
    ''' False to those two unless it overrides them.
    ''' </summary>
    Public Overridable Function IsColonEqualsToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Independent of IsPoundConstToken and IsConstantDeclarationLine.
    ''' </summary>
    Public Overridable Function IsConditionalConstantLine() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' IsConstantDeclarationLine, IsVariableConstantDeclarationLine and IsVariableDeclarationLine
    ''' are three separate line checks, and none of them follows from IsConstToken or IsDimToken.
    ''' </summary>
    Public Overridable Function IsConstantDeclarationLine() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Not derived from IsSubLine or IsNewToken. A constructor line answers True to those only
    ''' through overrides of its own.
    ''' </summary>
    Public Overridable Function IsConstructorLine() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Separate from IsDirectCastToken and IsTryCastToken. Each cast token overrides only its own
    ''' check.
    ''' </summary>
    Public Overridable Function IsCTypeToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Apart from IsConstructorLine, IsSubLine and IsRoutineLineAbstract.
    ''' </summary>
    Public Overridable Function IsDestructorLine() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' IsDoLine, IsLoopLine, IsWhileLine, IsDoToken and IsLoopToken are all overridden
    ''' independently.
    ''' </summary>
    Public Overridable Function IsDoLine() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Separate from IsAggregateClosureLine, so an End Class line answers True there only if its
    ''' class overrides both checks.
    ''' </summary>
    Public Overridable Function IsEndClassLine() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Separate from IsEndRoutineLine; the two are overridden independently.
    ''' </summary>
    Public Overridable Function IsEndFunctionOrSubLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsEndSelectLine() As Boolean
        ' Independent of IsSelectLine and IsEndToken.
        Return False
    End Function
    ''' <summary>
    ''' IsExitAggregateLine, IsExitFunctionLine and IsExitRoutineLine are independent. An exit
    ''' line's class decides which of them answer True.
    ''' </summary>
    Public Overridable Function IsExitAggregateLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsExitFunctionLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsExitRoutineLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsExternalType() As Boolean
        ' IsExternalType, IsExternalObject, IsExternalMemberInfo and IsExternalModule are four
        ' separate checks. The base ties none of them to another.
        Return False
    End Function
    Public Overridable Function IsLabelLine() As Boolean
        ' Separate from IsLabelToken, IsLabelIdentifierToken and IsOnErrorGotoLabelLine.
        Return False
    End Function
    ''' <summary>
    ''' Not derived from IsSharedToken, IsReadOnlyToken, IsOverridesToken or any other single
    ''' modifier check.
    ''' </summary>
    Public Overridable Function IsModifierToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Nothing in the base derives this from the specific token checks. A class answering True to
    ''' IsCommaToken still answers False here unless it also overrides this.
    ''' </summary>
    Public Overridable Function IsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsVBTokenProblem() As Boolean
        Return False
    End Function
    Public Overridable Function IsInheritsLine() As Boolean
        ' Apart from IsInheritsToken and IsSuperclassReferenceToken.
        Return False
    End Function
    Public Overridable Function IsLoopLine() As Boolean
        ' A Loop line answers True to IsLoopToken, or to IsDoLine, only if its class overrides
        ' those too.
        Return False
    End Function
    Public Overridable Function IsModuleLine() As Boolean
        ' Kept apart from IsModuleToken, IsModuleNameToken and IsExternalModule.
        Return False
    End Function
    Public Overridable Function IsNamedAggregateLogicalLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsOnErrorGotoLabelLine() As Boolean
        ' Not derived from IsOnToken, IsErrorToken, IsGotoToken or IsLabelLine.
        Return False
    End Function
    Public Overridable Function IsReturnLine() As Boolean
        ' Separate from IsReturnToken and from the three exit-line checks. A Return line answers
        ' True to none of them unless its class overrides them.
        Return False
    End Function
    ''' <summary>
    ''' Bound to IVBConverterObject, while IsTypeToken and IsTypeNameToken are not. Only this one of
    ''' the three can be asked through the interface.
    ''' </summary>
    Public Overridable Function IsTypeLine() As Boolean Implements IVBConverterObject.IsTypeLine
        Return False
    End Function
    Public Overridable Function IsVariableDeclarationLine() As Boolean
        ' Not derived from IsDimToken, IsVariableNameToken or IsVariableConstantDeclarationLine.
        Return False
    End Function
    Public Overridable Function IsAdditionToken() As Boolean
        ' The compound forms such as IsAdditionEqualsToken are separate checks. A "+=" token
        ' answers False here unless its class also overrides this.
        Return False
    End Function
    Public Overridable Function IsAdditionEqualsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAddHandlerToken() As Boolean
        ' Separate from IsRemoveHandlerToken and IsHandlesToken.
        Return False
    End Function
    Public Overridable Function IsAddressOfToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAggregateNameToken() As Boolean
        ' Distinct from IsClassNameToken, IsModuleNameToken, IsStructureNameToken and
        ' IsInterfaceNameToken. An aggregate name token answers True to those only if its class
        ' overrides them.
        Return False
    End Function
    Public Overridable Function IsAliasToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAndAlsoToken() As Boolean
        ' IsAndAlsoToken and IsAndToken answer independently, so the short-circuit and the bitwise
        ' forms can be told apart.
        Return False
    End Function
    Public Overridable Function IsAndToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAnsiToken() As Boolean
        ' IsAnsiToken, IsUnicodeToken and IsAutoToken are separate from one another and from
        ' IsCharsetModifierToken.
        Return False
    End Function
    Public Overridable Function IsArgumentNameToken() As Boolean
        ' Separate from IsVariableNameToken and IsDefiningIdentifierToken.
        Return False
    End Function
    Public Overridable Function IsArrayEndToken() As Boolean
        ' The array bracket checks are separate from IsArrayToken and from IsLeftParenToken and
        ' IsRightParenToken.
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
        ' IsAssignmentToken, IsEqualsToken and IsIsEqualToken are independent. The same equals
        ' sign answers True to whichever of them its class overrides.
        Return False
    End Function
    Public Overridable Function IsAsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAttributeToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAttributeStartToken() As Boolean
        ' The attribute start and end checks are separate from IsLessThanToken and
        ' IsGreaterThanToken.
        Return False
    End Function
    Public Overridable Function IsAttributeEndToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAutoToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsBackslashToken() As Boolean
        ' Separate from IsDivisionToken and IsModulusToken.
        Return False
    End Function
    Public Overridable Function IsBinaryToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsBlankToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsBooleanValueToken() As Boolean
        ' Not derived from IsTrueToken or IsFalseToken.
        Return False
    End Function
    Public Overridable Function IsBooleanVariableTypeToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' The combined check is separate from IsByRefToken and IsByValToken. Overriding either of
    ''' those leaves this False unless it is overridden as well.
    ''' </summary>
    Public Overridable Function IsByRefOrByValToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsByRefToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsByValToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsCallToken() As Boolean
        ' Separate from IsRoutineCallLine. A call line answers True here only if its class
        ' overrides this as well.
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
        ' Kept apart from IsModifierToken.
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
        ' Independent of IsRemToken and IsCommentLine.
        Return False
    End Function
    Public Overridable Function IsCompareToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsConcatenationToken() As Boolean
        ' Not tied to IsStringOperator, IsConcatenationEqualsToken or IsAdditionToken. Each of
        ' these answers only through its own override.
        Return False
    End Function
    Public Overridable Function IsConcatenationEqualsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsConstantNameToken() As Boolean
        ' Separate from IsVariableConstantNameToken.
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
    Public Overridable Function IsCustomEventLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsCustomRaiseEventLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsCustomToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsDateToken() As Boolean
        ' IsDateToken and IsCDateToken are overridden independently.
        Return False
    End Function
    Public Overridable Function IsDecimalToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsDeclareToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsDefaultCompilerError() As Boolean
        ' Separate from the IsVB*Problem checks and from IsErrorToken.
        Return False
    End Function
    ''' <summary>
    ''' Distinct from IsDefiningIdentifier; the two are overridden independently, so one can be True
    ''' while the other stays False.
    ''' </summary>
    Public Overridable Function IsDefiningIdentifierToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsDivisionEqualsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsDefaultToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsDefiningIdentifier() As Boolean
        Return False
    End Function
    Public Overridable Function IsDimToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsDirectCastToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsDivisionToken() As Boolean
        ' IsDivisionToken, IsBackslashToken, IsModulusToken and IsDivisionEqualsToken are four
        ' separate checks.
        Return False
    End Function
    Public Overridable Function IsDoToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsEachToken() As Boolean
        ' Separate from IsForEachLine and IsForToken.
        Return False
    End Function
    Public Overridable Function IsElseIfLine() As Boolean
        ' IsElseIfLine, IsElseLine, IsElseLineAbstract, IsElseIfToken and IsPoundElseIfToken are
        ' all independent of one another.
        Return False
    End Function
    Public Overridable Function IsElseIfToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsElseToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsEndRoutineLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsEndToken() As Boolean
        ' Separate from IsPoundEndToken and from every end-line check.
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
    Public Overridable Function IsEraseToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsEventNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsExitToken() As Boolean
        ' Not tied to IsExitAggregateLine, IsExitFunctionLine or IsExitRoutineLine.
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
        ' IsExplicitToken, IsStrictToken, IsOptionToken, IsOnToken and IsOffToken are all
        ' independent.
        Return False
    End Function
    Public Overridable Function IsExponentiationToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsExternalFunctionNameToken() As Boolean
        ' The external function, sub and method name checks, and the clause, alias and lib checks,
        ' are separate. Each external token overrides only the ones it answers True to.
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
        ' Separate from IsPoundExternalSourceToken.
        Return False
    End Function
    Public Overridable Function IsFalseToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsFinallyToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsFloatingPointToken() As Boolean
        ' Not derived from IsSingleToken, IsDecimalToken or IsNumericToken.
        Return False
    End Function
    Public Overridable Function IsForToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Separate from IsForLine, so a For Each line is not a For line unless its class overrides
    ''' both.
    ''' </summary>
    Public Overridable Function IsForEachLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsFriendToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsFunctionLine() As Boolean
        ' Separate from IsFunctionToken, IsFunctionNameToken and IsRoutineLineAbstract.
        Return False
    End Function
    Public Overridable Function IsFunctionNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsFunctionToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsGenericTypeNameToken() As Boolean
        ' Independent of IsTypeNameToken and IsOfToken.
        Return False
    End Function
    Public Overridable Function IsGetToken() As Boolean
        ' IsGetToken, IsGetTypeToken and IsPropertyGetLine are three separate checks.
        Return False
    End Function
    Public Overridable Function IsGetTypeToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsGoSubToken() As Boolean
        ' IsGoSubToken and IsGotoToken are separate.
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
    Public Overridable Function IsIdentifierToken() As Boolean Implements IVBConverterObject.IsIdentifierToken
        ' Bound to the interface, unlike IsIdentifierReferenceToken, IsDefiningIdentifierToken and
        ' IsVariableNameToken. An override here changes the answer callers get through
        ' IVBConverterObject as well.
        Return False
    End Function
    Public Overridable Function IsIfThenToken() As Boolean
        ' Not derived from IsIfToken or IsThenToken.
        Return False
    End Function
    Public Overridable Function IsIfToken() As Boolean
        ' Separate from IsPoundIfToken.
        Return False
    End Function
    Public Overridable Function IsImplementsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsImportAliasNameToken() As Boolean
        ' Separate from IsAliasToken.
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
        ' IsIntegerToken, IsIntegerTypeToken, IsIntegerVariableTypeToken and IsNumericToken are
        ' four independent checks.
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
        ' Distinct from IsInterfaceNameToken and IsInterfaceMemberNameToken.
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
        ' IsIsEqualToken, IsIsNotToken, IsIsNothingToken and IsIsToken are all independent.
        ' IsNothingToken and IsNotToken are separate from them as well.
        Return False
    End Function
    Public Overridable Function IsIsNotToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsIsNothingToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsIsToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Not derived from any of the specific keyword checks; a keyword token answers True here only
    ''' by overriding this.
    ''' </summary>
    Public Overridable Function IsKeywordToken() As Boolean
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
        ' Separate from IsExternalMethodLibToken.
        Return False
    End Function
    Public Overridable Function IsLikeToken() As Boolean
        ' Not derived from IsRelationalOperatorToken or IsCompareToken.
        Return False
    End Function
    Public Overridable Function IsLineContinuationToken() As Boolean
        ' Separate from IsLineSplitToken and IsContinueLine.
        Return False
    End Function
    Public Overridable Function IsLineSplitToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsLiteralToken() As Boolean
        ' Not derived from IsStringToken, IsNumericToken or IsBooleanValueToken.
        Return False
    End Function
    ''' <summary>
    ''' Not derived from IsAndToken, IsOrToken, IsAndAlsoToken, IsOrElseToken or IsXorToken.
    ''' </summary>
    Public Overridable Function IsLogicalToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsLoopToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' A category check kept apart from IsAdditionToken, IsSubtractionToken, IsMultiplicationToken
    ''' and the like. A token matching one of those answers True here only if it overrides this too.
    ''' </summary>
    Public Overridable Function IsMathematicalOperatorToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsMeToken() As Boolean
        ' IsMeToken, IsMyBaseToken, IsMyClassToken and IsSuperclassReferenceToken are separate
        ' checks.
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
        ' Separate from IsConstructorLine.
        Return False
    End Function
    Public Overridable Function IsNextToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsNotEqualToken() As Boolean
        ' Separate from IsIsNotToken and IsNotToken.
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
        Return False
    End Function
    Public Overridable Function IsNumericTypeNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsNumericVariableNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsObjectToken() As Boolean
        ' Separate from IsVariantToken.
        Return False
    End Function
    Public Overridable Function IsOctalToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOfToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOffToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOnToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOperatorLine() As Boolean
        ' IsOperatorLine, IsOperatorToken, IsOperatorKeywordToken and IsOperatorNameToken are four
        ' independent checks.
        Return False
    End Function
    Public Overridable Function IsOperatorToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOperatorKeywordToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOperatorNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOptionalToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOptionToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOrElseToken() As Boolean
        ' IsOrElseToken and IsOrToken are overridden independently.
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
        ' Separate from IsOptionalToken.
        Return False
    End Function
    ''' <summary>
    ''' Not derived from IsLeftParenToken or IsRightParenToken.
    ''' </summary>
    Public Overridable Function IsParenthesisToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsPartialToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsPoundConstToken() As Boolean
        ' Each preprocessor check is apart from its plain keyword counterpart, for example
        ' IsPoundIfToken from IsIfToken and IsPoundConstToken from IsConstToken.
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
    ''' <summary>
    ''' The Get and Set checks do not imply IsPropertyLine, and IsPropertyLine implies neither of
    ''' them.
    ''' </summary>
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
        ' Separate from IsCustomRaiseEventLine.
        Return False
    End Function
    Public Overridable Function IsReadOnlyToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsReDimToken() As Boolean
        ' Separate from IsPreserveToken.
        Return False
    End Function
    Public Overridable Function IsRegionToken() As Boolean
        ' Separate from IsPoundRegionToken.
        Return False
    End Function
    ''' <summary>
    ''' Not derived from IsLessThanToken, IsGreaterThanToken, IsNotEqualToken or the other
    ''' comparison checks; each relational token must override this itself.
    ''' </summary>
    Public Overridable Function IsRelationalOperatorToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsRemoveHandlerToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsRemToken() As Boolean
        ' Independent of IsCommentToken.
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
    ''' <summary>
    ''' Not derived from IsSubLine, IsFunctionLine or IsConstructorLine. A routine line answers True
    ''' here only if its class overrides this check too.
    ''' </summary>
    Public Overridable Function IsRoutineLineAbstract() As Boolean
        Return False
    End Function
    Public Overridable Function IsRoutineNameToken() As Boolean
        ' Not derived from IsSubNameToken or IsFunctionNameToken.
        Return False
    End Function
    Public Overridable Function IsSelectToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsSetToken() As Boolean
        ' Separate from IsPropertySetLine.
        Return False
    End Function
    Public Overridable Function IsShadowsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsSharedToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Not derived from IsLeftShiftToken or IsRightShiftToken.
    ''' </summary>
    Public Overridable Function IsShiftToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsShortToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsSimpleIfThenLine() As Boolean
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
    Public Overridable Function IsStringOperator() As Boolean
        ' Separate from IsConcatenationToken and IsConcatenationEqualsToken.
        Return False
    End Function
    Public Overridable Function IsStringToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsStructureLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsStructureNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsStructureToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsSubLine() As Boolean
        ' Separate from IsSubToken, IsSubNameToken and IsRoutineLineAbstract.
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
    Public Overridable Function IsTryCastToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsTryToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsTypeNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsTypeOfToken() As Boolean
        ' Separate from IsIsToken.
        Return False
    End Function
    Public Overridable Function IsShortVariableTypeToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Kept apart from the single conversion checks such as IsCIntToken, IsCStrToken and
    ''' IsCTypeToken. A conversion token answers True here only if it overrides this as well.
    ''' </summary>
    Public Overridable Function IsTypeConversionToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsTypeToken() As Boolean
        ' IsTypeToken and IsTypeLine are independent.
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
    Public Overridable Function IsVariableConstantDeclarationLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsVariableConstantNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsVariableNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsVariantToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' VBConverterObjectCollection overrides this to True. Test it before casting to reach Contents
    ''' or the positional properties.
    ''' </summary>
    Public Overridable Function IsVBConverterObjectCollection() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' VbCrLfToken overrides this to True.
    ''' </summary>
    Public Overridable Function IsVbCrLfToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsVBScriptFile() As Boolean
        ' IsVBScriptFile and IsVBScriptProject are separate from IsVBFileProblem and
        ' IsVBProjectProblem.
        Return False
    End Function
    Public Overridable Function IsVBScriptProject() As Boolean
        Return False
    End Function
    Public Overridable Function IsVbTabToken() As Boolean
        ' Separate from IsVbCrLfToken. Because Visual Basic names are not case-sensitive, an
        ' override spelled with different capitals still overrides this check.
        Return False
    End Function
    ''' <summary>
    ''' Separate from IsIntegerVariableTypeToken, IsShortVariableTypeToken and
    ''' IsBooleanVariableTypeToken.
    ''' </summary>
    Public Overridable Function IsVBVariableTypeToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Kept apart from IsPublicToken, IsPrivateToken, IsFriendToken and IsProtectedToken.
    ''' </summary>
    Public Overridable Function IsVisibilityToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsWhenToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsWhileToken() As Boolean
        ' Separate from IsWhileLine and IsUntilToken.
        Return False
    End Function
    Public Overridable Function IsWithLine() As Boolean
        ' IsWithLine, IsWithToken and IsWithEventsToken are three independent checks.
        Return False
    End Function
    Public Overridable Function IsWithEventsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsWithToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsWriteOnlyToken() As Boolean
        ' Separate from IsReadOnlyToken.
        Return False
    End Function
    Public Overridable Function IsXorToken() As Boolean
        Return False
    End Function
#End Region

    ''' <summary>
    ''' Does nothing unless overridden, so it may be called on every piece during a walk without
    ''' checking its kind first.
    ''' </summary>
    Public Overridable Sub InsertVBCodeProblems()
    End Sub
    ''' <summary>
    ''' Independent of IsModuleLine and IsExternalType.
    ''' </summary>
    Public Overridable Function IsExternalModule() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Not derived from IsCallToken.
    ''' </summary>
    Public Overridable Function IsRoutineCallLine() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' The base renders nothing and ignores qualifier. A piece that never overrides this still
    ''' fills a slot when a collection joins its items, so it shows up as an empty entry between
    ''' separators, as in "a, , c".
    ''' </summary>
    Public Overridable Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String Implements IVBConverterObject.ToTargetLanguage
        ' An empty String rather than Nothing comes back, so callers can append the result or read
        ' its Length without checking for Nothing first.
        Return ""
    End Function
    ''' <summary>
    ''' Kept apart from IsVBConverterObjectCollection; a collection class answers True here only if
    ''' it overrides this check as well.
    ''' </summary>
    Public Overridable Function IsVariableConstantInitializerTokenCollection() As Boolean
        Return False
    End Function

#Region "IsVBxxProblem() Functions"
    ''' <summary>
    ''' The problem checks at file, project, line and term level, and IsVBTokenProblem, are
    ''' independent. An object answering True to one still answers False to the others unless it
    ''' overrides them too.
    ''' </summary>
    Public Overridable Function IsVBFileProblem() As Boolean
        Return False
    End Function
    Public Overridable Function IsVBProjectProblem() As Boolean
        ' Independent of IsVBScriptProject.
        Return False
    End Function
    Public Overridable Function IsVBLineProblem() As Boolean
        Return False
    End Function
    Public Overridable Function IsVBTermProblem() As Boolean
        Return False
    End Function
#End Region

    ''' <summary>
    ''' Separate from IsWhileToken, IsDoLine and IsLoopLine.
    ''' </summary>
    Public Overridable Function IsWhileLine() As Boolean
        Return False
    End Function
End Class
