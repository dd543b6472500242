''' <summary>
''' Converts the head of a With block into an optional C# local that holds the With expression.
''' Parse takes the tokens after With as the expression and numbers the block within its routine.
''' ShouldCreateTemporaryVariable decides from the expression's shape, its resolved definition and
''' application settings whether a local is needed. When one is, ToTargetLanguage emits the
''' declaration and Prefix returns the local's name; otherwise the line is not converted and Prefix
''' returns the expression's first token.
''' </summary>
Public NotInheritable Class WithLine
    Inherits AggregateLogicalLine

    Private m_Expression As WithTokenCollection
    Private m_WithNbr As Integer

    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub


    Public Property WithNbr() As Integer
        Get
            Return m_WithNbr
        End Get
        Set(ByVal Value As Integer)
            m_WithNbr = Value
        End Set
    End Property

    Public Property Expression() As WithTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As WithTokenCollection)
            m_Expression = Value
        End Set
    End Property

    Public Overrides Function IsWithLine() As Boolean
        Return True
    End Function

    Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then
                Return False
            End If
            If u.FirstLogicalToken.IsWithToken() Then
                Return True
            End If
            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        Me.Expression = Nothing

        ' A With line needs at least the keyword and one expression token; the expression spans
        ' the second through the last logical token.
        If Me.LogicalTokenCount < 2 Then : Return False : End If
        Dim lastLt As Token = Me.LastLogicalToken
        If IsNothing(lastLt) Then : Return False : End If

        Me.Expression = New WithTokenCollection(Me.Tokens, Me.SecondLogicalToken.LogicalLineIndex, lastLt.LogicalLineIndex)

        Dim line As RoutineLineAbstract = Me.ContainingRoutineLine
        ' The counter lives on the containing routine line, so the first With in a routine is
        ' numbered 1 and the next 2, giving names with_1 and with_2.
        line.WithCount += 1
        Me.WithNbr = line.WithCount

        Return True
    End Function

    Public Function WithVariableName() As String
        Return "with_" & Me.WithNbr.ToString
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim typeName As String = Me.Expression.TypeDefinition.ToTargetLanguage()
        ' Only System.String and System.Int32 are shortened to C# keywords, and other type names
        ' pass through. A string expression therefore gives "string with_1 = ...;".
        Select Case typeName
            Case "System.String"
                typeName = "string"
            Case "System.Int32"
                typeName = "int"
        End Select

        Return typeName & " " & Me.WithVariableName & " = " & Me.Expression.ToTargetLanguage & ";"

    End Function

    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            ' The emitted line is a plain declaration rather than a block header, so no brace
            ' follows it.
            Return False
        End Get
    End Property

    Public Function ShouldCreateTemporaryVariable() As Boolean
        Try
            ' A multi-token expression always gets a local, and a single literal never does.
            If Me.Expression.ContentsCount > 1 Then
                Return True
            End If
            If Me.Expression.FirstToken.IsLiteralToken Then
                Return False
            End If
            ' at this point, we know the expression is just an identifierreference token

            For Each t As Token In Me.Expression.Contents
                If t.IsIdentifierReferenceToken Then
                    CType(t, IdentifierReferenceToken).ResolveIdentifier(True)
                End If
            Next

            ' For an identifier, the first matching kind picks the setting, checked as method,
            ' then property, then variable. Unresolved or other definitions, a last token that is
            ' not an identifier, and any exception all use WithUnknownTempVar.
            Dim lt As Token = Me.Expression.LastLogicalToken
            If lt.IsIdentifierReferenceToken Then
                Dim id As IIdentifierDefinition = CType(lt, IdentifierReferenceToken).Definition
                If IsNothing(id) Then
                    If ApplicationSettings.WithUnknownTempVar Then
                        Return True
                    Else : Return False
                    End If
                End If
                If id.IsMethod() Then
                    If ApplicationSettings.WithMethodTempVar Then
                        Return True
                    Else : Return False
                    End If
                End If
                If id.IsProperty Then
                    If ApplicationSettings.WithPropertyTempVar Then
                        Return True
                    Else : Return False
                    End If
                End If
                If id.IsVariable Then
                    If ApplicationSettings.WithVariableTempVar Then
                        Return True
                    Else : Return False
                    End If
                End If
                If ApplicationSettings.WithUnknownTempVar Then
                    Return True
                Else : Return False
                End If
            Else
                If ApplicationSettings.WithUnknownTempVar Then
                    Return True
                Else : Return False
                End If
            End If

        Catch ex As Exception
            HandleException(ex)
            If ApplicationSettings.WithUnknownTempVar Then
                Return True
            Else : Return False
            End If

        End Try
    End Function

    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            ' The declaration line is converted only when a local is created.
            Return Me.ShouldCreateTemporaryVariable
        End Get
    End Property

    Public Function Prefix() As String
        ' For example, "With txtName" naming a variable, with WithVariableTempVar off, gives the
        ' prefix txtName and no declaration.
        If Me.ShouldCreateTemporaryVariable Then
            Return Me.WithVariableName
        Else
            Return Me.Expression.FirstLogicalToken.Value
        End If
    End Function

End Class
