''' <summary>
''' Turns a raw UndefinedLine into the LogicalLine subclass that fits it, trying candidates in a
''' fixed order and returning the first that accepts the line. Lines inside an enum take a short
''' path. Otherwise attribute, blank and comment checks come first; then the upper-cased first token
''' either picks a class directly or runs a Match test; and lines still unresolved go through a long
''' ordered series of Match calls. Some classes are chosen only when the project reports IsVS2005. A
''' line that nothing accepts is returned unchanged, optionally after a conversion event is raised.
''' </summary>
Public NotInheritable Class LineClassifier
    Inherits Classifier
    ''' <summary>
    ''' When raiseErrorEvents is False, a line that cannot be classified is returned without raising
    ''' the CannotClassifyLine event.
    ''' </summary>
    Public Shared ReadOnly Property Classify(ByVal undefinedLine As UndefinedLine, Optional ByVal raiseErrorEvents As Boolean = True) As LogicalLine
        Get

            If Not IsNothing(undefinedLine.Parent) Then
                ' Inside an enum body, every line that is not blank, not a comment and not End
                ' Enum becomes an EnumMemberLine, so the general checks below never run for it.
                If undefinedLine.Parent.IsEnumLine Then ' in enum
                    If BlankLine.Match(undefinedLine) Then
                        Return New BlankLine(undefinedLine)
                    End If

                    If CommentLine.Match(undefinedLine) Then
                        Return New CommentLine(undefinedLine)
                    End If

                    If EndEnumLine.Match(undefinedLine) Then
                        Return New EndEnumLine(undefinedLine)
                    End If

                    Return New EnumMemberLine(undefinedLine)

                End If
            End If

            ' These three checks run before the keyword switch, which reads FirstLogicalToken, so
            ' a blank or comment-only line is settled here first.
            If AttributeLine.Match(undefinedLine) Then
                Return New AttributeLine(undefinedLine)
            End If

            If BlankLine.Match(undefinedLine) Then
                Return New BlankLine(undefinedLine)
            End If

            If CommentLine.Match(undefinedLine) Then
                Return New CommentLine(undefinedLine)
            End If

            ' The first token is upper-cased, so "dim", "Dim" and "DIM" take the same branch. A
            ' branch that returns nothing leaves the Select and continues to the Match sequence
            ' below.
            Dim firstWord As String = undefinedLine.FirstLogicalToken.Value.ToUpper
            Select Case firstWord
                Case "CASE" : Return New CaseLine(undefinedLine)
                Case "CATCH" : Return New CatchLine(undefinedLine)
                Case "CONTINUE"
                    ' Continue, Using, End Using, End Operator and Operator are recognized only
                    ' when the project reports IsVS2005; otherwise the line falls through to the
                    ' generic checks.
                    If undefinedLine.Project.IsVS2005 Then
                        Return New ContinueLine(undefinedLine)
                    End If
                ' Declare lines are tried as a Sub first, then as a Function; if neither matches,
                ' the ExternalMethodLine check below gets another chance.
                Case "DECLARE"
                    If ExternalSubLine.Match(undefinedLine) Then
                        Return New ExternalSubLine(undefinedLine)
                    End If

                    If ExternalFunctionLine.Match(undefinedLine) Then
                        Return New ExternalFunctionLine(undefinedLine)
                    End If
                Case "DELEGATE" : Return New DelegateLine(undefinedLine)
                Case "DIM" : Return New VariableDeclarationLine(undefinedLine)
                ' If DoLine rejects the line, WhileLine is tried on the same tokens before the
                ' line falls through.
                Case "DO"

                    If DoLine.Match(undefinedLine) Then
                        Return New DoLine(undefinedLine)
                    End If

                    If WhileLine.Match(undefinedLine) Then
                        Return New WhileLine(undefinedLine)
                    End If
                Case "ELSE" : Return New ElseLine(undefinedLine)
                Case "ELSEIF" : Return New ElseIfLine(undefinedLine)
                Case "END"
                    ' A lone End is a statement of its own. Checking the count first keeps
                    ' SecondLogicalToken.Value from being read when there is no second token.
                    If undefinedLine.LogicalTokenCount = 1 Then
                        Return New EndLine(undefinedLine)
                    End If
                    ' The word after End picks the closing-block class. An unlisted word, or End
                    ' Using in a non-VS2005 project, leaves the Select with no result.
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
                        Case "OPERATOR"
                            If undefinedLine.Project.IsVS2005 Then
                                Return New EndOperatorLine(undefinedLine)
                            End If
                        Case "PROPERTY" : Return New EndPropertyLine(undefinedLine)
                        Case "RAISEEVENT" : Return New EndRaiseEventLine(undefinedLine)
                        Case "REMOVEHANDLER" : Return New EndRemoveHandlerLine(undefinedLine)
                        Case "SELECT" : Return New EndSelectLine(undefinedLine)
                        Case "SET" : Return New EndSetLine(undefinedLine)
                        Case "STRUCTURE" : Return New EndStructureLine(undefinedLine)
                        Case "SUB" : Return New EndSubLine(undefinedLine)
                        Case "SYNCLOCK" : Return New EndSyncLockLine(undefinedLine)
                        Case "TRY" : Return New EndTryLine(undefinedLine)
                        Case "USING"
                            If undefinedLine.Project.IsVS2005 Then
                                Return New EndUsingLine(undefinedLine)
                            End If
                        Case "WHILE" : Return New EndWhileLine(undefinedLine)
                        Case "WITH" : Return New EndWithLine(undefinedLine)
                    End Select
                Case "ERASE" : Return New EraseLine(undefinedLine)
                ' ForLine is tested before ForEachLine; if both reject the line, it falls through.
                Case "FOR"

                    If ForLine.Match(undefinedLine) Then
                        Return New ForLine(undefinedLine)
                    End If

                    If ForEachLine.Match(undefinedLine) Then
                        Return New ForEachLine(undefinedLine)
                    End If
                Case "FUNCTION" : Return New FunctionLine(undefinedLine)
                ' A line starting with Get or Set becomes a property accessor without any Match
                ' test.
                Case "GET" : Return New PropertyGetLine(undefinedLine)
                Case "GOTO" : Return New GotoLine(undefinedLine)
                Case "NEXT" : Return New NextLine(undefinedLine)

                ' An Exit followed by a word not listed here falls through to the generic checks.
                Case "EXIT"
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

                Case "INHERITS" : Return New InheritsLine(undefinedLine)
                Case "IMPORTS" : Return New ImportsLine(undefinedLine)
                Case "REDIM" : Return New ReDimLine(undefinedLine)
                ' A line starting with Resume is classified only if OnErrorResumeNextLine accepts
                ' it; otherwise it continues below.
                Case "RESUME"
                    If OnErrorResumeNextLine.Match(undefinedLine) Then
                        Return New OnErrorResumeNextLine(undefinedLine)
                    End If
                Case "RETURN" : Return New ReturnLine(undefinedLine)
                Case "SELECT" : Return New SelectLine(undefinedLine)
                Case "SET" : Return New PropertySetLine(undefinedLine)
                Case "STOP" : Return New StopLine(undefinedLine)
                Case "TRY" : Return New TryLine(undefinedLine)
                Case "OPTION"
                    Select Case undefinedLine.SecondLogicalToken.Value.ToUpper
                        Case "STRICT" : Return New OptionStrictLine(undefinedLine)
                        Case "COMPARE" : Return New OptionCompareLine(undefinedLine)
                        Case "EXPLICIT" : Return New OptionExplicitLine(undefinedLine)
                    End Select
                Case "LOOP" : Return New LoopLine(undefinedLine)

                Case "WHILE" : Return New WhileLine(undefinedLine)

                Case "NAMESPACE" : Return New NamespaceLine(undefinedLine)
                Case "IMPLEMENTS" : Return New ImplementsLine(undefinedLine)
                Case "SYNCLOCK" : Return New SyncLockLine(undefinedLine)
                Case "WITH" : Return New WithLine(undefinedLine)
                Case "#REGION" : Return New RegionLine(undefinedLine)
                ' #End may close a region or a conditional block; EndRegionLine is tested first.
                Case "#END"
                    If EndRegionLine.Match(undefinedLine) Then
                        Return New EndRegionLine(undefinedLine)
                    End If
                    If ConditionalEndIfLine.Match(undefinedLine) Then
                        Return New ConditionalEndIfLine(undefinedLine)
                    End If
                Case "#ELSE" : Return New ConditionalElseLine(undefinedLine)
                Case "#ELSEIF" : Return New ConditionalElseIfLine(undefinedLine)
                Case "#CONST" : Return New ConditionalConstantLine(undefinedLine)
                Case "#IF"
                    If ConditionalIfThenLine.Match(undefinedLine) Then
                        Return New ConditionalIfThenLine(undefinedLine)
                    End If
                Case "FINALLY" : Return New FinallyLine(undefinedLine)
                Case "THROW" : Return New ThrowLine(undefinedLine)
                Case "USING"
                    If undefinedLine.Project.IsVS2005 Then
                        Return New UsingLine(undefinedLine)
                    End If
            End Select

            ' From here the order decides the result: each Custom variant is tested before its
            ' plain form, and the first Match that succeeds wins, so reordering these checks can
            ' change how a line is classified.
            If CustomAddHandlerLine.Match(undefinedLine) Then Return New CustomAddHandlerLine(undefinedLine)
            If AddHandlerLine.Match(undefinedLine) Then Return New AddHandlerLine(undefinedLine)
            If CustomRemoveHandlerLine.Match(undefinedLine) Then Return New CustomRemoveHandlerLine(undefinedLine)
            If RemoveHandlerLine.Match(undefinedLine) Then Return New RemoveHandlerLine(undefinedLine)
            If CustomRaiseEventLine.Match(undefinedLine) Then Return New CustomRaiseEventLine(undefinedLine)
            If RaiseEventLine.Match(undefinedLine) Then Return New RaiseEventLine(undefinedLine)
            If ConstantDeclarationLine.Match(undefinedLine) Then Return New ConstantDeclarationLine(undefinedLine)
            If IfThenLine.Match(undefinedLine) Then Return New IfThenLine(undefinedLine)
            If ModuleLine.Match(undefinedLine) Then Return New ModuleLine(undefinedLine)
            If ClassLine.Match(undefinedLine) Then Return New ClassLine(undefinedLine)
            If StructureLine.Match(undefinedLine) Then Return New StructureLine(undefinedLine)
            If EnumLine.Match(undefinedLine) Then Return New EnumLine(undefinedLine)

            ' On Error lines are narrowed step by step. A Goto form is checked for 0, then -1,
            ' then a label; any other form is tried as Resume Next. An On Error line that matches
            ' none of these continues below.
            If OnErrorLine.Match(undefinedLine) Then

                If OnErrorGotoLine.Match(undefinedLine) Then

                    If OnErrorGotoZeroLine.Match(undefinedLine) Then Return New OnErrorGotoZeroLine(undefinedLine)

                    If OnErrorGotoMinusOneLine.Match(undefinedLine) Then Return New OnErrorGotoMinusOneLine(undefinedLine)

                    If OnErrorGotoLabelLine.Match(undefinedLine) Then Return New OnErrorGotoLabelLine(undefinedLine)

                ElseIf OnErrorResumeNextLine.Match(undefinedLine) Then

                    Return New OnErrorResumeNextLine(undefinedLine)

                End If

            End If

            ' Declare lines the switch could not place reach this check too, so the
            ' Sub-then-Function order is tried again under the broader ExternalMethodLine test.
            If ExternalMethodLine.Match(undefinedLine) Then

                If ExternalSubLine.Match(undefinedLine) Then Return New ExternalSubLine(undefinedLine)

                If ExternalFunctionLine.Match(undefinedLine) Then Return New ExternalFunctionLine(undefinedLine)

            End If

            If DelegateLine.Match(undefinedLine) Then Return New DelegateLine(undefinedLine)

            ' ConstructorLine and DestructorLine are tested before SubLine, so any line they
            ' accept never reaches SubLine.
            If ConstructorLine.Match(undefinedLine) Then Return New ConstructorLine(undefinedLine)

            If DestructorLine.Match(undefinedLine) Then Return New DestructorLine(undefinedLine)

            If SubLine.Match(undefinedLine) Then Return New SubLine(undefinedLine)

            If FunctionLine.Match(undefinedLine) Then Return New FunctionLine(undefinedLine)

            ' Operator declarations are considered only in VS2005 projects.
            If undefinedLine.Project.IsVS2005 Then
                If OperatorLine.Match(undefinedLine) Then
                    Return New OperatorLine(undefinedLine)
                End If
            End If

            If PropertyLine.Match(undefinedLine) Then Return New PropertyLine(undefinedLine)

            If PropertyGetLine.Match(undefinedLine) Then Return New PropertyGetLine(undefinedLine)

            If PropertySetLine.Match(undefinedLine) Then Return New PropertySetLine(undefinedLine)

            If InterfaceLine.Match(undefinedLine) Then Return New InterfaceLine(undefinedLine)

            If LabelLine.Match(undefinedLine) Then Return New LabelLine(undefinedLine)

            If CustomEventLine.Match(undefinedLine) Then Return New CustomEventLine(undefinedLine)

            If EventLine.Match(undefinedLine) Then Return New EventLine(undefinedLine)

            ' Declarations are tried before assignments and routine calls, which are the broadest
            ' checks and so come last.
            If VariableDeclarationLine.Match(undefinedLine) Then Return New VariableDeclarationLine(undefinedLine)

            If AssignmentLine.Match(undefinedLine) Then Return New AssignmentLine(undefinedLine)

            If RoutineCallLine.Match(undefinedLine) Then Return New RoutineCallLine(undefinedLine)

            ' As a last resort, a line ending in a right parenthesis is treated as a routine call
            ' even though RoutineCallLine.Match rejected it. LastLogicalToken may be Nothing,
            ' which is why it is checked first.
            Dim t As Token = undefinedLine.LastLogicalToken
            If Not IsNothing(t) Then
                If t.IsRightParenToken Then Return New RoutineCallLine(undefinedLine)
            End If

            ' The message includes the line's Text, so the handler can report which line failed.
            If raiseErrorEvents Then undefinedLine.Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.CannotClassifyLine, undefinedLine, Nothing, "Cannot Classify Line: " & undefinedLine.Text)

            ' The line is returned unclassified, so callers get the UndefinedLine back rather than
            ' Nothing.
            Return undefinedLine

        End Get
    End Property

End Class
