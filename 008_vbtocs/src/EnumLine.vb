''' <summary>
''' Recognizes and converts the opening line of an enum declaration. Match picks lines that hold the
''' Enum keyword but no End. The overridden factory methods supply enum-specific modifier and name
''' objects for the inherited parsing. ToTargetLanguage renders the modifiers, the target enum
''' keyword and the name.
''' </summary>
Public Class EnumLine
    Inherits NamedAggregrateLogicalLine
    '-------------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()
    End Sub
    '-------------------------------------------------------------------------------
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    '-------------------------------------------------------------------------------
    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(EnumToken)
        End Get
    End Property
    '-------------------------------------------------------------------------------
    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New EnumModifierTokenCollection(tokens, startIndex, endIndex)
    End Function
    '-------------------------------------------------------------------------------
    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New EnumNameToken(t)
    End Function
    '-------------------------------------------------------------------------------
    Public Overrides Function IsEnumLine() As Boolean
        Return True
    End Function
    '-------------------------------------------------------------------------------
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False

            ' Both tests scan the whole line, so "Private Enum Color" matches, while "End Enum" is
            ' rejected because of its End token.
            If u.Tokens.AnyTokenIs(GetType(EnumToken)) AndAlso _
            Not u.Tokens.AnyTokenIs(GetType(EndToken)) _
            Then Return True Else : Return False
        End Get
    End Property
    '-------------------------------------------------------------------------------
    Public Overloads Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim targetLine As String = ""
        ' An enum without a visibility modifier is made explicitly public, so "Enum Color" gains a
        ' public modifier ahead of the target keyword and Color.
        Me.Modifiers.ForcePublicIfNoVisibilitySpecified()
        Dim m As String = Me.Modifiers.ToTargetLanguage("")
        ' The separating space is added only when some modifier text exists, which avoids a
        ' leading blank.
        If m.Length > 0 Then
            targetLine = m & " "
        End If
        targetLine &= TargetEnumKeyword & " " & Me.Name.ToTargetLanguage("")
        Return targetLine
    End Function
    '-------------------------------------------------------------------------------
    Protected Overrides Function ReturnTypeRequired() As Boolean
        Return True
    End Function
    '-------------------------------------------------------------------------------
End Class
