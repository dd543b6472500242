''' <summary>
''' Handles GoTo and GoSub during conversion. GotoLine matches lines that start with a GoTo keyword,
''' takes the next token as its label and registers that label with each enclosing named block. The
''' line is written as "goto label;", or as a warning comment for J#. GoSub renders as an empty
''' string.
''' </summary>
Public NotInheritable Class GotoToken
    Inherits KeywordToken

    Public Overrides Function IsGotoToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Goto"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "goto"
    End Function
End Class

Public NotInheritable Class GotoLine
    Inherits NonAggregateLogicalLine

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' A GoTo is accepted as the last line of a Case block.
    ''' </summary>
    Public Overrides Function IsValidCaseBlockTerminationLine() As Boolean
        Return True
    End Function

    Private m_Label As LabelIdentifierToken
    Public Property Label() As LabelIdentifierToken

        Get
            Return m_Label
        End Get
        Set(ByVal Value As LabelIdentifierToken)
            ' Assigning a label also records its text in the Labels of each containing named
            ' aggregate line. ContainsKey stops the same label from being added twice, for example
            ' when two GoTos target one label.
            m_Label = Value
            Dim line As LogicalLine
            Dim namedLine As NamedAggregrateLogicalLine
            For Each line In ContainingLines
                If line.IsNamedAggregateLogicalLine() Then
                    namedLine = DirectCast(line, NamedAggregrateLogicalLine)
                    If Not namedLine.Labels.ContainsKey(Value.Value) Then
                        namedLine.Labels.Add(Value.Value, Value.Value)
                    End If
                End If
            Next
        End Set

    End Property

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean

        Get
            If u.LogicalTokenCount < 1 Then Return False

            If u.FirstLogicalToken.IsGotoToken() Then
                Return True
            End If
            Return False
        End Get

    End Property

    Protected Overrides Function Parse() As Boolean
        ' GoTo needs a target, so a line with fewer than two tokens fails to parse.
        If LogicalTokenCount < 2 Then Return False

        Label = New LabelIdentifierToken(SecondLogicalToken)
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' For J#, the output keeps the original text inside a comment with a warning.
        If TargetLanguage = TargetLanguageType.JSharp Then
            Return "// " & Text & " - Warning - Goto Not Supported in J#"
        End If
        Return "goto " & Label.ToTargetLanguage() & ";"
    End Function
End Class

Public NotInheritable Class GoSubToken
    Inherits KeywordToken

    Public Overrides Function IsGoSubToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "GoSub"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function
End Class
