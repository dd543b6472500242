''' <summary>
''' Converts a Goto statement into a target-language goto. Parse takes the label from the second
''' token and assigns it through the Label property. The property's setter also records the label
''' name in the Labels table of every containing named aggregate line, adding each name only once.
''' </summary>
Public NotInheritable Class GotoLine
    Inherits NonAggregateLogicalLine

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Returns True, so a Goto may end a Case block.
    ''' </summary>
    Public Overrides Function IsValidCaseBlockTerminationLine() As Boolean
        Return True
    End Function

    Private m_Label As LabelIdentifierToken
    Public Property Label() As LabelIdentifierToken
        Set(ByVal Value As LabelIdentifierToken)
            m_Label = Value
            Dim ll As LogicalLine
            For Each ll In ContainingLines
                If ll.IsNamedAggregateLogicalLine Then
                    Dim n As NamedAggregrateLogicalLine = CType(ll, NamedAggregrateLogicalLine)
                    If Not n.Labels.ContainsKey(Value.Value) Then
                        n.Labels.Add(Value.Value, Value.Value)
                    End If
                End If
            Next
        End Set
        Get
            Return m_Label
        End Get
    End Property

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    ''' <summary>
    ''' Matches only when the first token is Goto; an empty line returns False.
    ''' </summary>
    Public Overloads Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            If u.FirstLogicalToken.IsGotoToken() Then Return True
            Return False
        End Get
    End Property

    Protected Overloads Overrides Function Parse() As Boolean
        If LogicalTokenCount() < 2 Then Return False
        Label = New LabelIdentifierToken(SecondLogicalToken)
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' J# output keeps the original line text inside a comment with a warning instead of
        ' emitting a jump.
        If TargetLanguage = TargetLanguageType.JSharp Then
            Return "// " & Text & " - Warning - Goto Not Supported in J#"
        Else
            Return "goto " + Label.ToTargetLanguage + ";"
        End If
    End Function

End Class
