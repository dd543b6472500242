''' <summary>
''' Holds the expression of a With line and works out its type. VBType resolves the identifiers and
''' names a VB type from the last token, falling back to GuessType and then "Object". TypeDefinition
''' turns that name into a definition by parsing a throwaway declaration against the expression's
''' project references and imports. AsPrefix rebuilds the source text of the expression.
''' </summary>
Public NotInheritable Class WithTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    Public Function AsPrefix() As String
        Dim s As String = ""
        For Each t As Token In Me.Contents
            ' Values are joined with no separators and string tokens are re-quoted, so the tokens
            ' dict, (, the string key and ) give dict("key").
            If t.IsStringToken() Then
                s &= """" & t.Value & """"
            Else
                s &= t.Value
            End If
        Next
        Return s
    End Function

    Public Function VBType() As String
        For Each t As Token In Me.Contents
            If t.IsIdentifierReferenceToken() Then
                CType(t, IdentifierReferenceToken).ResolveIdentifier(True)
            End If
        Next
        Dim lt As Token = Me.LastLogicalToken
        If lt.IsIdentifierReferenceToken() Then
            Dim irt As IdentifierReferenceToken = CType(lt, IdentifierReferenceToken)
            Return VBTypeFromIdentifierReferenceToken(irt)
        ElseIf lt.IsRightParenToken Then
            lt = CType(lt, RightParenToken).MatchingLeftParenToken().PrevLogicalToken
            If lt.IsIdentifierReferenceToken() Then
                Dim irt As IdentifierReferenceToken = CType(lt, IdentifierReferenceToken)
                Return VBTypeFromIdentifierReferenceToken(irt)
            End If
        End If
        ' A lone Me takes the name of the containing type; anything else unknown is Object.
        If Me.ContentsCount = 1 AndAlso CType(Me.Contents(0), Token).IsMeToken Then
            Return Me.Token(0).LogicalLine.ContainingTypeLine.Name.Value
        End If
        Return "Object"

    End Function

    Private Function VBTypeFromIdentifierReferenceToken(ByVal irt As IdentifierReferenceToken) As String
        Try
            Dim definitionType As IIdentifierDefinition

            ' Without a definition, a token after New is itself the type name, so New Customer
            ' gives Customer; otherwise the type is guessed.
            If IsNothing(irt.Definition) Then
                Try
                    If irt.PrevLogicalToken.IsNewToken Then
                        Return CType(irt, IdentifierToken).Value
                    End If
                Catch
                End Try
                Return GuessType(irt)
            End If

            definitionType = irt.Definition.Type

            If Not IsNothing(definitionType) Then
                ' An indexed reference to a type with a default property, such as rows(0), gets
                ' the default property's type. This is skipped when the reference is a
                ' non-variable method or its text already ends in .Item.
                If definitionType.IsTypeWithDefaultProperty Then
                    If irt.Definition.IsMethod AndAlso Not irt.Definition.IsVariableNameToken Then
                        ' won't worry about getting the default property of the return value of a method with default property
                    Else
                        If Not CType(irt, IdentifierToken).Value.ToUpper Like "*.ITEM" Then
                            If Not IsNothing(irt.CallingArguments) AndAlso irt.CallingArguments.ContentsCount > 0 Then
                                Return ConvertTargetLanguageTypeToVB(definitionType.DefaultPropertyType().ToTargetLanguage())
                            End If
                        End If
                    End If
                End If
                Return ConvertTargetLanguageTypeToVB(definitionType.ToTargetLanguage())
            End If
            ' With no Type, the definition is tried as a VariableConstantNameToken and its own
            ' definition's type is used; a failed cast falls back to GuessType.
            Try
                Dim icn As VariableConstantNameToken = CType(irt.Definition, VariableConstantNameToken)
                Return ConvertTargetLanguageTypeToVB(icn.Definition.Type.ToTargetLanguage)
            Catch
                Return GuessType(irt)
            End Try
        Catch ex As Exception
            Return GuessType(irt)
        End Try
    End Function

    Public Function TypeDefinition() As IIdentifierDefinition
        Dim vf As VBFile
        Dim pl As PhysicalLine
        Dim s As String
        Dim vd As VariableDeclarationLine
        ' Fast path: a single identifier naming a variable returns that variable's declared type,
        ' and any exception here falls through to the parse below.
        If Me.ContentsCount = 1 Then
            Try
                Dim t As Token = CType(Me.Contents.Item(0), Token)
                If t.IsIdentifierReferenceToken Then
                    Dim d As IIdentifierDefinition = CType(t, IdentifierReferenceToken).Definition
                    If d.IsVariableNameToken Then
                        Return CType(d, VariableNameToken).Type
                    End If
                End If
            Catch
            End Try
        End If
        ' more complicated to get type ... so essentially declare variable handle the expression to get the type
        s = "dim v as " & Me.VBType
        ' The throwaway file borrows the references, namespaces and imports of the expression's
        ' project and file, so the type name resolves as it would in place. For example, a VBType
        ' of Object is parsed as "dim v as Object".
        vf = New VBFile
        vf.Project.References = Me.FirstLogicalToken.Project.References
        vf.Project.Namespaces = Me.FirstLogicalToken.Project.Namespaces
        vf.Project.ImportDefinitions = Me.FirstLogicalToken.Project.ImportDefinitions
        vf.ImportDefinitions = Me.FirstLogicalToken.File.ImportDefinitions
        pl = New PhysicalLine(s, 1, vf)
        pl.Parse(False)

        ' The first logical line must parse as a VariableDeclarationLine; the Type of its first
        ' definition is the result.
        vd = CType(vf.LogicalLines.Index(0), VariableDeclarationLine)
        For Each irt As IdentifierReferenceToken In vd.IdentifierReferenceTokens.Contents
            irt.ResolveIdentifier(True)
        Next

        Dim vID As VariableDefinition = CType(vd.Definitions.Index(0), VariableDefinition)
        Return vID.Type

    End Function

    Private Function GuessType(ByVal irt As IdentifierReferenceToken) As String
        Try
            ' The only special case is an identifier ending in .Tables with one argument, as in
            ' ds.Tables(0), which is typed System.Data.DataTable. Failures are logged and give
            ' Object.
            If irt.Value Like "*.Tables" AndAlso _
                irt.CallingArguments.ContentsCount = 1 Then
                Return "System.Data.DataTable"
            End If
            Return "Object"
        Catch ex As Exception
            HandleException(ex)
            Return "Object"
        End Try
    End Function

End Class
