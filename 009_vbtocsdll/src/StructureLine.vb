''' <summary>
''' Logical line that opens a Structure declaration. Match picks lines with a Structure keyword but
''' no End keyword. The overrides point the shared TypeLine handling at StructureToken,
''' StructureModifierTokenCollection and StructureNameToken. ToTargetLanguage writes the base
''' prefix, the modifiers, the target structure keyword, the name and any generic type parameters,
''' in that order.
''' </summary>
Public Class StructureLine
    Inherits TypeLine

    Sub New()
        MyBase.New()
    End Sub

    Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(StructureToken)
        End Get
    End Property

    Overrides Function IsStructureLine() As Boolean
        Return True
    End Function

    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New StructureModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New StructureNameToken(t)
    End Function

    Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then
                Return False
            End If
            ' A line that also contains End, such as End Structure, closes a structure and must
            ' not match.
            If u.Tokens.AnyTokenIs(GetType(StructureToken)) AndAlso _
                Not u.Tokens.AnyTokenIs(GetType(EndToken)) Then
                Return True
            End If
            Return False
        End Get
    End Property

    Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim res As String
        Dim generics As GenericTypeDefinitionCollection
        res = MyBase.ToTargetLanguage
        'We want modifiers - the MyBase.ToTargetLanguage looks for
        'modifiers of Type "Type" - we just want regular modifiers
        Dim modifierText As String
        modifierText = Modifiers.ToTargetLanguage
        ' The space is added only when there are modifiers, so an unmodified structure does not
        ' start with a stray space.
        If modifierText.Length > 0 Then
            res &= modifierText & " "
        End If
        res &= TargetStructureKeyword & " " & Name.ToTargetLanguage
        generics = GenericTypeDefinitions
        If Not IsNothing(generics) Then
            res &= generics.ToTargetLanguage
        End If
        Return res
    End Function
End Class
