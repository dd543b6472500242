''' <summary>
''' Resolves a term against same-named definitions, storing the chosen one on the term with a
''' containing-identifier resolution type and returning True. It tries three routes in order. When
''' every entry is a variable, it picks the nearest earlier declaration in the term's file. For a
''' last term, it takes an AddressOf target or the SameNamedMethods best argument match. Lastly, it
''' takes the first entry callable with no arguments. Each candidate must also pass the term's
''' CanAssignDefinition.
''' </summary>
Public NotInheritable Class SameNamedIdentifierTokenCollection
    Inherits TokenCollection

    Default Public Overloads ReadOnly Property ResolveTerm(ByVal term As Term) As Boolean
        Get
            If ContentsCount = 0 Then Return False
            If AllDefinitionsVariables() Then
                Dim vnt As VariableNameToken
                Dim l As Integer
                l = term.LogicalLine.LineNumber
                vnt = Nothing
                For Each t As VariableNameToken In Contents
                    If t.File.Id = term.LogicalLine.File.Id Then
                        ' Declarations after the term's line are skipped, but one on the same line
                        ' still counts.
                        If t.LogicalLine.LineNumber <= l Then
                            If term.CanAssignDefinition(t) Then
                                If vnt Is Nothing Then
                                    vnt = t
                                ElseIf (Not vnt Is Nothing AndAlso vnt.LogicalLine.LineNumber <= t.LogicalLine.LineNumber) Then
                                    vnt = t
                                End If
                            End If
                        End If
                    End If
                Next
                If Not (vnt Is Nothing) Then
                    term.Definition = vnt
                    term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_IDENTIFIER
                    Return True
                End If
            End If
            Dim idDef As IIdentifierDefinition = Nothing
            If term.IsLastTerm Then
                If term.Token.IsIdentifierReferenceToken Then
                    Dim p As Token
                    p = term.Token.PrevLogicalToken
                    ' After AddressOf there are no call arguments to score, so the first entry is
                    ' taken.
                    If Not p Is Nothing AndAlso p.IsAddressOfToken Then
                        idDef = CType(Contents(0), IIdentifierDefinition)
                    Else
                        Dim snm As New SameNamedMethods
                        snm.Add(Me)
                        Dim idref As IdentifierReferenceToken = CType(term.Token, IdentifierReferenceToken)
                        idDef = snm.BestMatchForArguments(idref.CallingArguments)
                        ' No positive score from the scorer means no overload fits, and resolution
                        ' fails.
                        If IsNothing(idDef) Then Return False
                    End If
                End If
                ' Names ending in EventHandler report success without assigning a definition.
                If term.Text Like "*EventHandler" Then Return True
                ' In a type-name position, routines, variables and arguments are rejected.
                If term.Token.IsTypeNameToken() Then
                    If Not idDef.IsRoutineNameToken() AndAlso Not idDef.IsVariableNameToken() AndAlso Not idDef.IsArgumentNameToken() Then
                        If term.CanAssignDefinition(idDef) Then
                            term.Definition = idDef
                            term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_IDENTIFIER
                            Return True
                        End If
                    End If
                Else
                    If term.CanAssignDefinition(idDef) Then
                        term.Definition = idDef
                        term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_IDENTIFIER
                        Return True
                    End If
                End If
            End If
            Dim cArgCount As Integer = term.CallingArgumentCount
            ' As a fallback, the first entry in Contents order that accepts zero arguments is
            ' used.
            For Each idDef In Contents
                If idDef.Arguments.CompatibleWithCount(0) Then
                    If term.CanAssignDefinition(idDef) Then
                        term.Definition = idDef
                        term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_IDENTIFIER
                        Return True
                    End If
                End If
            Next
            Return False
        End Get
    End Property

    Private Function AllDefinitionsVariables() As Boolean
        For Each t As Token In Contents
            If Not t.IsVariableNameToken Then Return False
        Next
        Return True
    End Function
End Class
