''' <summary>
''' Handles With-block header lines. Parse captures the expression after With and gives each With in
''' the containing routine a sequence number, which names a temporary "with_N".
''' ShouldCreateTemporaryVariable decides from the expression's shape and application settings
''' whether that temporary is used. This decision controls both whether the line is converted and
''' what Prefix returns. ToTargetLanguage emits the temporary's typed declaration.
''' </summary>
Public NotInheritable Class WithLine
    Inherits AggregateLogicalLine
    Private m_Expression As WithTokenCollection
    ''' <summary>
    ''' Sequence number taken from the containing routine's WithCount, starting at 1 in each
    ''' routine.
    ''' </summary>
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

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            If u.FirstLogicalToken.IsWithToken Then Return True
            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        Expression = Nothing
        ' Needs the With keyword plus at least one expression token.
        If LogicalTokenCount < 2 Then Return False
        Dim lastToken As Token
        lastToken = LastLogicalToken
        If IsNothing(lastToken) Then Return False
        ' The expression spans from the second logical token to the last.
        Expression = New WithTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, lastToken.LogicalLineIndex)
        With ContainingRoutineLine
            ' The counter is incremented before it is read, so the first With in a routine gets 1
            ' and the name "with_1".
            .WithCount += 1
            WithNbr = .WithCount
        End With
        Return True
    End Function

    Public Function WithVariableName() As String
        Return "with_" & WithNbr.ToString
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The type comes from the expression's TypeDefinition. Only these two system names are
        ' mapped to keywords, e.g. an Int32 expression gives "int with_2 = ...;".
        Dim typeString As String = Expression.TypeDefinition.ToTargetLanguage
        Select Case typeString
            Case "System.String" : typeString = "string"
            Case "System.Int32" : typeString = "int"
        End Select
        Return typeString & " " & WithVariableName() & " = " & Expression.ToTargetLanguage & ";"
    End Function

    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Function ShouldCreateTemporaryVariable() As Boolean
        Try
            ' A multi-token expression always gets a temporary, and a single literal never does.
            If Expression.ContentsCount > 1 Then Return True
            If Expression.FirstToken.IsLiteralToken Then Return False
            Dim t As Token
            Dim irt As IdentifierReferenceToken
            ' Identifiers are resolved first so the last token's Definition is filled in for the
            ' checks below.
            For Each t In Expression.Contents
                If t.IsIdentifierReferenceToken Then
                    irt = t
                    irt.ResolveIdentifier(True)
                End If
            Next
            t = Expression.LastLogicalToken
            ' The setting consulted depends on the last token's definition: none, method, property
            ' or variable each have their own. Any other definition, or a last token that is not
            ' an identifier reference, falls back to WithUnknownTempVar.
            If t.IsIdentifierReferenceToken Then
                Dim definition As IIdentifierDefinition = CType(t, IdentifierReferenceToken).Definition
                If definition Is Nothing Then
                    If ApplicationSettings.WithUnknownTempVar Then
                        Return True
                    Else
                        Return False
                    End If
                ElseIf definition.IsMethod Then
                    If ApplicationSettings.WithMethodTempVar Then
                        Return True
                    Else
                        Return False
                    End If
                ElseIf definition.IsProperty Then
                    If ApplicationSettings.WithPropertyTempVar Then
                        Return True
                    Else
                        Return False
                    End If
                ElseIf definition.IsVariable Then
                    If ApplicationSettings.WithVariableTempVar Then
                        Return True
                    Else
                        Return False
                    End If
                ElseIf ApplicationSettings.WithUnknownTempVar Then
                    Return True
                Else
                    Return False
                End If
            End If
            If ApplicationSettings.WithUnknownTempVar Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' After the exception is reported, the WithUnknownTempVar setting decides the result.
            HandleException(ex)
            If ApplicationSettings.WithUnknownTempVar Then
                Return True
            Else
                Return False
            End If
        End Try
    End Function

    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            ' The line is converted only when a temporary is created, since otherwise there is no
            ' declaration to emit.
            Return ShouldCreateTemporaryVariable()
        End Get
    End Property


    ''' <summary>
    ''' Returns the temporary's name when one is used, otherwise the text of the expression's first
    ''' logical token, e.g. "With txtName" gives "txtName". Each call recomputes the decision,
    ''' including resolving identifiers again.
    ''' </summary>
    Public Function Prefix() As String
        If ShouldCreateTemporaryVariable() Then
            Return WithVariableName()
        Else
            Return Expression.FirstLogicalToken.Value
        End If
    End Function



End Class
