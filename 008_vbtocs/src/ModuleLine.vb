''' <summary>
''' Represents a VB Module declaration line and turns it into a class declaration. Match accepts a
''' line with at least one non-comment token and a Module keyword but no End keyword, so 'End
''' Module' is rejected. The base class's Parse finds the ModuleToken keyword and builds the
''' modifiers and name through the overrides here. The constructor then adds the line to its
''' namespace definition's Modules list when both exist.
''' </summary>
Public Class ModuleLine
    Inherits NamedAggregrateLogicalLine
    Sub New()
        MyBase.New()
    End Sub
    Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        If Not IsNothing(NamespaceDefinition) AndAlso Not IsNothing(NamespaceDefinition.Modules) Then NamespaceDefinition.Modules.Add(Me)
    End Sub
    Public Overrides Function IsModuleLine() As Boolean
        Return True
    End Function
    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(ModuleToken)
        End Get
    End Property
    Protected Overrides Function CreateModifierCollection( _
            ByVal tokens As TokenCollection, _
            ByVal startIndex As Integer, _
            ByVal endIndex As Integer) As ModifierTokenCollection
        Return New ModuleModifierTokenCollection(tokens, startIndex, endIndex)
    End Function
    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New ModuleNameToken(t)
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False    ' Must start with non-comment token.
            If u.Tokens.AnyTokenIs(GetType(ModuleToken)) _
                    AndAlso Not u.Tokens.AnyTokenIs(GetType(EndToken)) _
                    Then Return True
            Return False
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim result As String = ""
        Dim modifierText As String = Modifiers.ToTargetLanguage("")
        If modifierText.Length > 0 Then result &= modifierText & " "
        ' The class gets 'sealed' for C# and 'final' for any other target; with no modifier text
        ' the result is just 'sealed class' followed by the name.
        If TargetLanguage = TargetLanguageType.CSharp _
                Then result = result & "sealed" _
                Else result = result & "final"
        result = result & " class " & Name.ToTargetLanguage("")
        Return result
    End Function
End Class
