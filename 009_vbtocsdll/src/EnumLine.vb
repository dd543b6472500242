''' <summary>
''' Opening line of an Enum declaration, built on the named aggregate line with Enum as its
''' identifying token and enum-specific modifier and name types. ToTargetLanguage writes the
''' modifiers, the target enum keyword and the name, forcing public visibility when none was
''' specified.
''' </summary>
Public Class EnumLine
    Inherits NamedAggregrateLogicalLine

    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub


    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(EnumToken)
        End Get
    End Property

    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New EnumModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New EnumNameToken(t)
    End Function

    Public Overrides Function IsEnumLine() As Boolean
        Return True
    End Function


    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            ' Any Enum token on a line without any End token qualifies, which leaves End Enum to
            ' EndEnumLine.
            If u.Tokens.AnyTokenIs(GetType(EnumToken)) AndAlso Not u.Tokens.AnyTokenIs(GetType(EndToken)) Then Return True
            Return False
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim sb As String = ""
        ' For example, Enum Color with no modifier comes out as the public modifier, the target
        ' enum keyword and Color.
        Modifiers.ForcePublicIfNoVisibilitySpecified()
        Dim modifiersString As String = Modifiers.ToTargetLanguage()
        If modifiersString.Length > 0 Then
            sb = modifiersString & " "
        End If
        sb &= TargetEnumKeyword & " " & Name.ToTargetLanguage()
        Return sb
    End Function

    Protected Overrides Function ReturnTypeRequired() As Boolean
        Return True
    End Function


End Class
