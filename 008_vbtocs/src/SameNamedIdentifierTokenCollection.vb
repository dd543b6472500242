Option Strict Off
Option Explicit On 



''' <summary>
''' A set of definitions that share one name, used to pick the definition a term refers to.
''' </summary>
Public NotInheritable Class SameNamedIdentifierTokenCollection
Inherits TokenCollection

    ''' <summary>
    ''' Returns True only when it assigns a definition to the term. The order is: variables in the
    ''' same file declared at or before the term's line, then overload matching for a last-term
    ''' identifier reference, then the first definition that accepts zero arguments.
    ''' </summary>
    Default Public ReadOnly Property ResolveTerm(ByVal term As Term) As Boolean
        Get
            'If this term does not already have a definition, attempt to find one from this list of identifiers
            Dim nbrCallingArgs As Integer
            ' With no definitions there is nothing to pick.
            If Me.ContentsCount = 0 Then Return  _
             False
            Dim varSummary As IIdentifierDefinition = Nothing
            If Me.AllDefinitionsVariables Then
                ' Try locally-defined variables first

                ' use a var "lineNumber" so we don't need to check the linenumber every time
                ' in the loop (i.e. make the loop faster)
                Dim lineNumber As Integer = term.LogicalLine.LineNumber
                Dim bestDefinition As VariableNameToken = Nothing
                ' find the position of the most recent variable definition in this scope
                For Each aVariableDefinitionName As VariableNameToken In Me.Contents
                    If aVariableDefinitionName.File.Id = term.LogicalLine.File.Id Then
                        ' A variable declared after the term's line cannot be the one it names.
                        If aVariableDefinitionName.LogicalLine.LineNumber <= lineNumber Then
                            If term.CanAssignDefinition(aVariableDefinitionName) Then
                                If bestDefinition Is Nothing Then
                                    bestDefinition = aVariableDefinitionName
                                Else
                                    ' The comparison is <=, so when line numbers tie, the later
                                    ' entry in Contents wins.
                                    If ((Not bestDefinition Is Nothing) _
                                                AndAlso (bestDefinition.LogicalLine.LineNumber <= aVariableDefinitionName.LogicalLine.LineNumber)) _
                                                Then bestDefinition = aVariableDefinitionName
                                End If
                            End If
                        End If
                    End If
                Next aVariableDefinitionName

                ' were we able to find a variable definition in this same scope?
                If Not bestDefinition Is Nothing Then
                    ' Yes! So use its definition for this term
                    term.Definition = bestDefinition
                    term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_IDENTIFIER
                    Return True
                End If
            End If
            If term.IsLastTerm Then
                If term.Token.IsIdentifierReferenceToken Then

                    'I need to differentiate between calls and references here
                    Dim p As Token = term.Token.PrevLogicalToken
                    ' After AddressOf there is no argument list to match, so the first definition
                    ' is taken as is.
                    If (Not p Is Nothing) AndAlso (p.IsAddressOfToken) Then
                        'special case where we want to resolve the term to the method that has the same name, but no parameter list
                        varSummary = CType(Me.Contents.Item(0), IIdentifierDefinition)
                    Else
                        Dim methods As SameNamedMethods = New SameNamedMethods
                        methods.Add(Me)
                        varSummary = methods.BestMatchForArguments( _
                                                CType(term.Token,  IdentifierReferenceToken).CallingArguments)

                        ' When no overload fits the calling arguments, the method stops here and
                        ' does not fall back to the zero-argument pass below.
                        If IsNothing(varSummary) Then
                            Return False
                        End If
                    End If
                End If

                ' Names ending in EventHandler report success without assigning a definition.
                If (term.g Like "*EventHandler") Then
                    Return True
                Else
                    If term.Token.IsTypeNameToken Then
                        'Protect against a very strange situation of the same name of a type and a type name being declared in the same file
                        'use the type name in this situation
                        If varSummary.IsRoutineNameToken _
                        OrElse varSummary.IsVariableNameToken _
                        OrElse varSummary.IsArgumentNameToken _
                        Then
                            'don't assign this
                        Else
                            If term.CanAssignDefinition(varSummary) Then
                                term.Definition = varSummary
                                term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_IDENTIFIER
                                Return True
                            End If
                        End If
                    Else
                        If term.CanAssignDefinition(varSummary) Then
                            term.Definition = varSummary
                            term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_IDENTIFIER
                            Return True
                        End If
                    End If
                End If
            End If
            nbrCallingArgs = term.CallingArgumentCount
            For Each varSummary In Me.Contents
                ' Fallback: the first definition that accepts zero arguments and that the term
                ' agrees to take.
                If varSummary.Arguments.CompatibleWithCount(0) Then
                    'Only assign a term if it sets its own ResolutionType
                    If term.CanAssignDefinition(varSummary) Then
                        term.Definition = varSummary
                        term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_IDENTIFIER
                        Return True
                    End If
                End If
            Next

            ' Nothing fitted, so the term is left unchanged.
            Return False
        End Get
    End Property


    ''' <summary>
    ''' This also returns True for an empty collection, but ResolveTerm returns before reaching it
    ''' in that case.
    ''' </summary>
    Private Function AllDefinitionsVariables() As Boolean
        For Each t As Token In Me.Contents
            If Not t.IsVariableNameToken() Then
                Return False
            End If
        Next t
        Return True
    End Function

End Class ' End SameNamedIdentifierTokenCollection
