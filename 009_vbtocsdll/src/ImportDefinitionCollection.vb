''' <summary>
''' Holds the clauses of one Imports line and resolves names that begin with an import alias. The
''' constructor cuts the token range at commas and builds one ImportDefinition per span.
''' ResolveAlias swaps a leading alias in a type-name token's value for the aliased name,
''' re-resolves the token, and succeeds only if a definition is found; exceptions are logged and
''' give False.
''' </summary>
Public NotInheritable Class ImportDefinitionCollection

    Inherits VBConverterObjectCollection

    Sub New()

        MyBase.New()

    End Sub

    Sub New(ByVal line As ImportsLine, ByVal startIndex As Integer, ByVal endIndex As Integer)

        Me.New()

        Dim i, commaPos, definitionStart As Integer
        Dim t As Token

        For i = startIndex To endIndex

            t = CType(line.Tokens.Contents(i), Token)

            definitionStart = i

            commaPos = line.IndexOfFirstTokenType(GetType(CommaToken), definitionStart)

            If commaPos = -1 Then commaPos = endIndex + 1

            Me.Add(New ImportDefinition(line, definitionStart, commaPos - 1))

            ' Setting i to the comma lets Next land on the token after it. Example: tokens 1 to 5
            ' reading A , B = C give spans 1–1 and 3–5.
            i = commaPos

        Next

    End Sub

    Function ResolveAlias(ByVal firstTerm As Term) As Boolean

        'If firstTerm matches an alias, then value of firstTerm is updated to incorporate the type named by the alias
        'Return True if firstTerm was changed, False otherwise

        Dim definition As ImportDefinition
        Dim importAlias As ImportAliasNameToken

        Try

            If Not firstTerm.Token.IsTypeNameToken Then Return False

            For Each definition In Contents

                importAlias = definition.AliasName

                If Not importAlias Is Nothing AndAlso importAlias.Value.ToUpper = firstTerm.Text.ToUpper Then

                    ' Mid from alias length + 1 keeps whatever follows the alias: alias T for
                    ' System.Text and value T.Encoding gives System.Text.Encoding.
                    firstTerm.Token.Value = definition.TypeName.Value & Mid(firstTerm.Token.Value, importAlias.Value.Length + 1)

                    CType(firstTerm.Token, IdentifierReferenceToken).ResolveIdentifier()

                    If Not CType(firstTerm.Token, IdentifierReferenceToken).Definition Is Nothing Then Return True

                End If


            Next

            Return False

        Catch ex As Exception

            ModMain.HandleException(ex)

            Return False

        End Try

    End Function

End Class
