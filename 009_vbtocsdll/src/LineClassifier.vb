''' <summary>
''' Turns an unclassified line into a specific LogicalLine subclass by running tests in a fixed
''' order. Inside an enum body, only blank, comment, End Enum and enum member lines are possible.
''' Elsewhere, attribute, blank and comment tests run first. A Select on the first logical token's
''' uppercased text then settles most statement kinds directly. Any case that does not return falls
''' through to ordered Match chains, ending with a right-parenthesis fallback or with reporting
''' failure and handing back the input line unchanged.
''' </summary>
Public NotInheritable Class LineClassifier
    Inherits Classifier

    ''' <summary>
    ''' Parameterised shared property used as a factory. Passing False for raiseErrorEvents
    ''' suppresses the CannotClassifyLine conversion event when nothing matches. The unclassified
    ''' line is still returned in that case.
    ''' </summary>
    Public Shared ReadOnly Property Classify(ByVal undefinedLine As UndefinedLine, Optional ByVal raiseErrorEvents As Boolean = True) As LogicalLine
        Get
            ' A line whose parent is Nothing skips this branch. An enum parent limits the choices
            ' so tightly that this branch always returns, and no later test ever runs for enum
            ' body lines.
            If Not IsNothing(undefinedLine.Parent) AndAlso undefinedLine.Parent.IsEnumLine Then
                If BlankLine.Match(undefinedLine) Then
                    Return New BlankLine(undefinedLine)
                ElseIf CommentLine.Match(undefinedLine) Then
                    Return New CommentLine(undefinedLine)
                ElseIf EndEnumLine.Match(undefinedLine) Then
                    Return New EndEnumLine(undefinedLine)
                Else
                    ' Any enum body line that is not blank, a comment or End Enum becomes a
                    ' member, even if it would otherwise look like a statement.
                    Return New EnumMemberLine(undefinedLine)
                End If
            Else
                ' These three tests run before the keyword switch, so a line matching
                ' AttributeLine, BlankLine or CommentLine is never dispatched by its first token.
                If AttributeLine.Match(undefinedLine) Then
                    Return New AttributeLine(undefinedLine)
                ElseIf BlankLine.Match(undefinedLine) Then
                    Return New BlankLine(undefinedLine)
                ElseIf CommentLine.Match(undefinedLine) Then
                    Return New CommentLine(undefinedLine)
                Else
                    ' Uppercasing makes "case", "Case" and "CASE" equivalent. A branch that
                    ' returns nothing exits the Select and falls to the Match chains below.
                    ' Examples are Continue in a non-VS2005 project, or a Declare line matching
                    ' neither external form.
                    Select Case undefinedLine.FirstLogicalToken.Value.ToUpper
                        Case "CASE"
                            Return New CaseLine(undefinedLine)
                        Case "CATCH"
                            Return New CatchLine(undefinedLine)
                        Case "CONTINUE"
                            ' Continue is recognised only when the project is flagged IsVS2005;
                            ' otherwise the line goes on to the generic tests.
                            If undefinedLine.Project.IsVS2005 Then Return New ContinueLine(undefinedLine)
                        Case "DECLARE"
                            ' The Sub form is tested before the Function form. A Declare line
                            ' matching neither falls through to the ExternalMethodLine chain
                            ' further down.
                            If ExternalSubLine.Match(undefinedLine) Then
                                Return New ExternalSubLine(undefinedLine)
                            ElseIf ExternalFunctionLine.Match(undefinedLine) Then
                                Return New ExternalFunctionLine(undefinedLine)
                            End If
                        Case "DELEGATE"
                            Return New DelegateLine(undefinedLine)
                        Case "DIM"
                            Return New VariableDeclarationLine(undefinedLine)
                        Case "DO"
                            ' When DoLine.Match rejects a line starting with Do, WhileLine.Match
                            ' gets a chance, so some Do forms become WhileLine objects.
                            If DoLine.Match(undefinedLine) Then
                                Return New DoLine(undefinedLine)
                            ElseIf WhileLine.Match(undefinedLine) Then
                                Return New WhileLine(undefinedLine)
                            End If
                        Case "ELSE"
                            Return New ElseLine(undefinedLine)
                        Case "ELSEIF"
                            Return New ElseIfLine(undefinedLine)
                        Case "END"
                            ' A lone "End" with exactly one logical token is the End statement.
                            ' Otherwise the second token names the block being closed; for
                            ' example, "End Sub" becomes EndSubLine.
                            If undefinedLine.LogicalTokenCount = 1 Then
                                Return New EndLine(undefinedLine)
                            Else
                                Select Case undefinedLine.SecondLogicalToken.Value.ToUpper
                                    Case "ADDHANDLER" : Return New EndAddHandlerLine(undefinedLine)
                                    Case "CLASS" : Return New EndClassLine(undefinedLine)
                                    Case "ENUM" : Return New EndEnumLine(undefinedLine)
                                    Case "EVENT" : Return New EndEventLine(undefinedLine)
                                    Case "FUNCTION" : Return New EndFunctionLine(undefinedLine)
                                    Case "GET" : Return New EndGetLine(undefinedLine)
                                    Case "IF" : Return New EndIfLine(undefinedLine)
                                    Case "INTERFACE" : Return New EndInterfaceLine(undefinedLine)
                                    Case "MODULE" : Return New EndModuleLine(undefinedLine)
                                    Case "NAMESPACE" : Return New EndNamespaceLine(undefinedLine)
                                    ' End Operator and End Using are recognised only for VS2005
                                    ' projects. An unrecognised second token also leaves the
                                    ' Select without returning.
                                    Case "OPERATOR" : If undefinedLine.Project.IsVS2005 Then Return New EndOperatorLine(undefinedLine)
                                    Case "PROPERTY" : Return New EndPropertyLine(undefinedLine)
                                    Case "RAISEEVENT" : Return New EndRaiseEventLine(undefinedLine)
                                    Case "REMOVEHANDLER" : Return New EndRemoveHandlerLine(undefinedLine)
                                    Case "SELECT" : Return New EndSelectLine(undefinedLine)
                                    Case "SET" : Return New EndSetLine(undefinedLine)
                                    Case "STRUCTURE" : Return New EndStructureLine(undefinedLine)
                                    Case "SUB" : Return New EndSubLine(undefinedLine)
                                    Case "SYNCLOCK" : Return New EndSyncLockLine(undefinedLine)
                                    Case "TRY" : Return New EndTryLine(undefinedLine)
                                    Case "USING" : If undefinedLine.Project.IsVS2005 Then Return New EndUsingLine(undefinedLine)
                                    Case "WHILE" : Return New EndWhileLine(undefinedLine)
                                    Case "WITH" : Return New EndWithLine(undefinedLine)
                                End Select
                            End If
                        Case "ERASE"
                            Return New EraseLine(undefinedLine)
                        Case "FOR"
                            ' ForLine is tested first, so a line starting with For that ForLine
                            ' accepts is never tried as ForEachLine.
                            If ForLine.Match(undefinedLine) Then
                                Return New ForLine(undefinedLine)
                            ElseIf ForEachLine.Match(undefinedLine) Then
                                Return New ForEachLine(undefinedLine)
                            End If
                        Case "FUNCTION"
                            Return New FunctionLine(undefinedLine)
                        Case "GET"
                            ' A line opening with Get is taken as a property getter. Set at the
                            ' "SET" case likewise becomes PropertySetLine.
                            Return New PropertyGetLine(undefinedLine)
                        Case "GOTO"
                            Return New GotoLine(undefinedLine)
                        Case "NEXT"
                            Return New NextLine(undefinedLine)
                        Case "EXIT"
                            ' The second token picks which block kind is exited. Any other word
                            ' falls through to the later chains.
                            Select Case undefinedLine.SecondLogicalToken.Value.ToUpper
                                Case "DO" : Return New ExitDoLine(undefinedLine)
                                Case "FOR" : Return New ExitForLine(undefinedLine)
                                Case "FUNCTION" : Return New ExitFunctionLine(undefinedLine)
                                Case "PROPERTY" : Return New ExitPropertyLine(undefinedLine)
                                Case "SELECT" : Return New ExitSelectLine(undefinedLine)
                                Case "SUB" : Return New ExitSubLine(undefinedLine)
                                Case "TRY" : Return New ExitTryLine(undefinedLine)
                                Case "WHILE" : Return New ExitWhileLine(undefinedLine)
                            End Select
                        Case "INHERITS"
                            Return New InheritsLine(undefinedLine)
                        Case "IMPORTS"
                            Return New ImportsLine(undefinedLine)
                        Case "REDIM"
                            Return New ReDimLine(undefinedLine)
                        Case "RESUME"
                            ' Resume becomes OnErrorResumeNextLine only when that pattern matches;
                            ' otherwise it continues to the generic tests.
                            If OnErrorResumeNextLine.Match(undefinedLine) Then Return New OnErrorResumeNextLine(undefinedLine)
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
                            ' Option lines are told apart by their second token. An unknown option
                            ' word falls through.
                            Select Case undefinedLine.SecondLogicalToken.Value.ToUpper
                                Case "STRICT" : Return New OptionStrictLine(undefinedLine)
                                Case "COMPARE" : Return New OptionCompareLine(undefinedLine)
                                Case "EXPLICIT" : Return New OptionExplicitLine(undefinedLine)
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
                        ' Preprocessor directives keep the "#" in the first token's text, so
                        ' "#Region" compares as "#REGION".
                        Case "#REGION"
                            Return New RegionLine(undefinedLine)
                        Case "#END"
                            ' "#End" can close either a region or a conditional block.
                            ' EndRegionLine is tested first, and a line matching neither falls
                            ' through.
                            If EndRegionLine.Match(undefinedLine) Then
                                Return New EndRegionLine(undefinedLine)
                            ElseIf ConditionalEndIfLine.Match(undefinedLine) Then
                                Return New ConditionalEndIfLine(undefinedLine)
                            End If
                        Case "#ELSE"
                            Return New ConditionalElseLine(undefinedLine)
                        Case "#ELSEIF"
                            Return New ConditionalElseIfLine(undefinedLine)
                        Case "#CONST"
                            Return New ConditionalConstantLine(undefinedLine)
                        Case "#IF"
                            If ConditionalIfThenLine.Match(undefinedLine) Then Return New ConditionalIfThenLine(undefinedLine)
                        Case "FINALLY"
                            Return New FinallyLine(undefinedLine)
                        Case "THROW"
                            Return New ThrowLine(undefinedLine)
                        Case "USING"
                            If undefinedLine.Project.IsVS2005 Then Return New UsingLine(undefinedLine)
                    End Select
                End If
            End If
            ' Reached only for non-enum lines the switch did not settle. Each custom form is
            ' tested before its plain counterpart, so a line matching both becomes the custom
            ' kind. The first match in this chain wins.
            If CustomAddHandlerLine.Match(undefinedLine) Then
                Return New CustomAddHandlerLine(undefinedLine)
            ElseIf AddHandlerLine.Match(undefinedLine) Then
                Return New AddHandlerLine(undefinedLine)
            ElseIf CustomRemoveHandlerLine.Match(undefinedLine) Then
                Return New CustomRemoveHandlerLine(undefinedLine)
            ElseIf RemoveHandlerLine.Match(undefinedLine) Then
                Return New RemoveHandlerLine(undefinedLine)
            ElseIf CustomRaiseEventLine.Match(undefinedLine) Then
                Return New CustomRaiseEventLine(undefinedLine)
            ElseIf RaiseEventLine.Match(undefinedLine) Then
                Return New RaiseEventLine(undefinedLine)
            ElseIf ConstantDeclarationLine.Match(undefinedLine) Then
                Return New ConstantDeclarationLine(undefinedLine)
            ElseIf IfThenLine.Match(undefinedLine) Then
                Return New IfThenLine(undefinedLine)
            ElseIf ModuleLine.Match(undefinedLine) Then
                Return New ModuleLine(undefinedLine)
            ElseIf ClassLine.Match(undefinedLine) Then
                Return New ClassLine(undefinedLine)
            ElseIf StructureLine.Match(undefinedLine) Then
                Return New StructureLine(undefinedLine)
            ElseIf EnumLine.Match(undefinedLine) Then
                Return New EnumLine(undefinedLine)
            End If
            ' Nested gates: a line must pass OnErrorLine before any specific form is tried. Within
            ' GoTo, the zero and minus-one forms are tested before the label form, so a line
            ' matching several becomes the specific one.
            If OnErrorLine.Match(undefinedLine) Then
                If OnErrorGotoLine.Match(undefinedLine) Then
                    If OnErrorGotoZeroLine.Match(undefinedLine) Then
                        Return New OnErrorGotoZeroLine(undefinedLine)
                    ElseIf OnErrorGotoMinusOneLine.Match(undefinedLine) Then
                        Return New OnErrorGotoMinusOneLine(undefinedLine)
                    ElseIf OnErrorGotoLabelLine.Match(undefinedLine) Then
                        Return New OnErrorGotoLabelLine(undefinedLine)
                    End If
                ElseIf OnErrorResumeNextLine.Match(undefinedLine) Then
                    Return New OnErrorResumeNextLine(undefinedLine)
                End If
            End If
            ' This repeats the Declare tests for lines that did not start with Declare, such as
            ' ones carrying modifiers before it, gated by ExternalMethodLine.Match.
            If ExternalMethodLine.Match(undefinedLine) Then
                If ExternalSubLine.Match(undefinedLine) Then
                    Return New ExternalSubLine(undefinedLine)
                ElseIf ExternalFunctionLine.Match(undefinedLine) Then
                    Return New ExternalFunctionLine(undefinedLine)
                End If
            End If
            ' Constructor and Destructor are tested before SubLine, so a line matching both
            ' becomes the more specific kind.
            If DelegateLine.Match(undefinedLine) Then
                Return New DelegateLine(undefinedLine)
            ElseIf ConstructorLine.Match(undefinedLine) Then
                Return New ConstructorLine(undefinedLine)
            ElseIf DestructorLine.Match(undefinedLine) Then
                Return New DestructorLine(undefinedLine)
            ElseIf SubLine.Match(undefinedLine) Then
                Return New SubLine(undefinedLine)
            ElseIf FunctionLine.Match(undefinedLine) Then
                Return New FunctionLine(undefinedLine)
            ElseIf undefinedLine.project.IsVS2005 AndAlso OperatorLine.Match(undefinedLine) Then
                Return New OperatorLine(undefinedLine)
            ElseIf PropertyLine.Match(undefinedLine) Then
                Return New PropertyLine(undefinedLine)
            ElseIf PropertyGetLine.Match(undefinedLine) Then
                Return New PropertyGetLine(undefinedLine)
            ElseIf PropertySetLine.Match(undefinedLine) Then
                Return New PropertySetLine(undefinedLine)
            ElseIf InterfaceLine.Match(undefinedLine) Then
                Return New InterfaceLine(undefinedLine)
            ElseIf LabelLine.Match(undefinedLine) Then
                Return New LabelLine(undefinedLine)
            ElseIf CustomEventLine.Match(undefinedLine) Then
                Return New CustomEventLine(undefinedLine)
            ElseIf EventLine.Match(undefinedLine) Then
                Return New EventLine(undefinedLine)
            ElseIf VariableDeclarationLine.Match(undefinedLine) Then
                Return New VariableDeclarationLine(undefinedLine)
            ElseIf AssignmentLine.Match(undefinedLine) Then
                Return New AssignmentLine(undefinedLine)
            ElseIf RoutineCallLine.Match(undefinedLine) Then
                Return New RoutineCallLine(undefinedLine)
            Else
                ' Last resort: a line whose final logical token is a right parenthesis, for
                ' example "Foo(x)", is taken as a routine call even though RoutineCallLine.Match
                ' rejected it. The IsNothing check covers a line with no logical tokens.
                Dim LastToken As Token = undefinedLine.LastLogicalToken
                If Not IsNothing(LastToken) AndAlso LastToken.IsRightParenToken Then
                    Return New RoutineCallLine(undefinedLine)
                End If
                ' The event carries the line and its text so the project can report which source
                ' line could not be classified.
                If raiseErrorEvents Then
                    undefinedLine.Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.CannotClassifyLine, undefinedLine, Nothing, "Cannot Classify Line: " & undefinedLine.text)
                End If
                ' The same UndefinedLine object is returned, so callers always get a line back,
                ' never Nothing.
                Return undefinedLine
            End If
        End Get
    End Property

End Class
