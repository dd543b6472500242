''' <summary>
''' Token range holding a With expression, with helpers that work out its type. VBType resolves
''' identifiers, then reads a VB type name from the last identifier, or from the identifier before a
''' trailing argument list. It falls back to the containing type for a lone Me, and to "Object"
''' otherwise. TypeDefinition turns that name into a definition by parsing a made-up "dim v as
''' &lt;type&gt;" line in a scratch VBFile that shares the project's references, namespaces and
''' imports.
''' </summary>
Public NotInheritable Class WithTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
    ''' <summary>
    ''' Joins token values with no separators. String tokens are requoted, so a string token whose
    ''' value is abc contributes "abc" with its quotes.
    ''' </summary>
    Public Function AsPrefix() As String
        Dim t As Token
        Dim v As String
        v = ""
        For Each t In Contents
            If t.IsStringToken Then
                v = v & """" & t.Value & """"
            Else
                v = v & t.Value
            End If
        Next
        Return v
    End Function

    Public Function VBType() As String
        Dim t As Token
        ' Resolving every identifier first makes Definition available for the checks below.
        For Each t In Contents
            If t.IsIdentifierReferenceToken Then
                CType(t, IdentifierReferenceToken).ResolveIdentifier(True)
            End If
        Next
        t = LastLogicalToken
        If t.IsIdentifierReferenceToken Then
            Dim irt As IdentifierReferenceToken
            irt = t
            Return VBTypeFromIdentifierReferenceToken(irt)
        ElseIf t.IsRightParenToken Then
            t = CType(t, RightParenToken).MatchingLeftParenToken.PrevLogicalToken
            If t.IsIdentifierReferenceToken Then
                Dim irt As IdentifierReferenceToken
                irt = t
                Return VBTypeFromIdentifierReferenceToken(irt)
            End If
        End If
        ' A lone Me takes the name of the type declaration line that contains it.
        If ContentsCount = 1 AndAlso CType(Contents(0), Token).IsMeToken Then
            Return Token(0).LogicalLine.ContainingTypeLine.Name.Value
        End If
        Return "Object"
    End Function

    Private Function VBTypeFromIdentifierReferenceToken(ByVal irt As IdentifierReferenceToken) As String
        Try
            ' With no definition, an identifier preceded by New is treated as a type name and
            ' returned as it stands, e.g. "New Foo" gives "Foo". Any failure in that check is
            ' ignored and the type is guessed.
            If IsNothing(irt.Definition) Then
                Try
                    If irt.PrevLogicalToken.IsNewToken Then
                        Return irt.Value
                    End If
                Catch
                End Try
                Return GuessType(irt)
            End If
            Dim typeDef As IIdentifierDefinition = irt.Definition.Type
            If Not IsNothing(typeDef) Then
                ' For a type with a default property, an indexed reference such as "rows(0)"
                ' yields the default property's type. This applies when the reference is not a
                ' method (or is a variable), is not already an explicit .Item access, and has
                ' arguments.
                If typeDef.IsTypeWithDefaultProperty Then
                    If Not irt.Definition.IsMethod OrElse irt.Definition.IsVariableNameToken Then
                        If Not irt.Value.ToUpper Like "*.ITEM" Then
                            If Not IsNothing(irt.CallingArguments) AndAlso irt.CallingArguments.ContentsCount > 0 Then
                                Return ConvertTargetLanguageTypeToVB(typeDef.DefaultPropertyType.ToTargetLanguage)
                            End If
                        End If
                    End If
                End If
                ' Otherwise the definition type's target-language name is converted back to a VB
                ' name.
                Return ConvertTargetLanguageTypeToVB(typeDef.ToTargetLanguage)
            Else
                ' When the definition has no Type, it is tried as a constant and its own
                ' definition's type is used. A failed cast falls back to GuessType.
                Dim constantToken As VariableConstantNameToken
                Try
                    constantToken = irt.Definition
                    Return ConvertTargetLanguageTypeToVB(constantToken.Definition.Type.ToTargetLanguage)
                Catch
                    Return GuessType(irt)
                End Try
            End If
        Catch ex As Exception
            Return GuessType(irt)
        End Try
    End Function

    Public Function TypeDefinition() As IIdentifierDefinition
        ' Shortcut for a single variable reference: return its declared type directly. Any failure
        ' falls through to the parsing path below.
        If ContentsCount = 1 Then
            Try
                Dim t As Token
                Dim irt As IdentifierReferenceToken
                t = Contents(0)
                If t.IsIdentifierReferenceToken Then
                    irt = t
                    Dim it As IIdentifierDefinition
                    it = irt.Definition
                    If it.IsVariableNameToken Then
                        Return CType(it, VariableNameToken).Type
                    End If
                End If
            Catch

            End Try
        End If
        Dim s As String
        Dim file As VBFile
        Dim projectFile As VBProjectFile
        Dim physLine As PhysicalLine
        Dim variableDeclaration As VariableDeclarationLine
        s = "dim v as " & VBType()
        file = New VBFile
        projectFile = FirstLogicalToken.Project
        ' Copying the project and file imports lets the type name resolve in the same context as
        ' the original expression.
        file.Project.References = projectFile.References
        file.Project.Namespaces = projectFile.Namespaces
        file.Project.ImportDefinitions = projectFile.ImportDefinitions
        file.ImportDefinitions = FirstLogicalToken.File.ImportDefinitions
        physLine = New PhysicalLine(s, 1, file)
        physLine.Parse(False)
        ' The scratch file's first logical line is read as a variable declaration, and the type of
        ' its first definition is returned.
        variableDeclaration = file.LogicalLines(0)
        Dim irt2 As IdentifierReferenceToken
        For Each irt2 In variableDeclaration.IdentifierReferenceTokens.Contents
            irt2.ResolveIdentifier(True)
        Next
        Dim V As VariableDefinition
        V = variableDeclaration.Definitions(0)
        Return V.Type
    End Function

    Private Function GuessType(ByVal irt As IdentifierReferenceToken) As String
        Try
            ' The only heuristic: an identifier ending in ".Tables" called with one argument, e.g.
            ' "ds.Tables(0)", is taken to be a DataTable. Anything else is "Object".
            If irt.Value Like "*.Tables" AndAlso irt.CallingArguments.ContentsCount = 1 Then
                Return "System.Data.DataTable"
            End If
            Return "Object"
        Catch ex As Exception
            HandleException(ex)
            Return "Object"
        End Try
    End Function


End Class
