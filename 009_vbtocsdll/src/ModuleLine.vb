''' <summary>
''' Represents a VB Module declaration line and turns it into a class header that cannot be
''' inherited. Shared Match picks candidate lines. The inherited parsing uses the keyword, modifier
''' and name hooks overridden here to build Modifiers and Name. The constructor then adds the line
''' to its namespace definition's module list, and ToTargetLanguage joins modifiers, "sealed" or
''' "final", "class" and the converted name.
''' </summary>
Public Class ModuleLine
    Inherits NamedAggregrateLogicalLine

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)

        MyBase.New(ul)

        ' Both checks must pass for registration, so a module with no namespace definition, or one
        ' whose definition has no module list, is simply not recorded.
        If Not IsNothing(Me.NamespaceDefinition) Then
            If Not IsNothing(Me.NamespaceDefinition.Modules) Then
                NamespaceDefinition.Modules.Add(Me)
            End If
        End If

    End Sub

#End Region

#Region "Scoping-related Methods"

#Region "Logical Grouping Methods"

    Public Overrides Function IsModuleLine() As Boolean
        Return True
    End Function

#End Region

#End Region

#Region "Parsing Methods"

    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(ModuleToken)
        End Get
    End Property

    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New ModuleModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New ModuleNameToken(t)
    End Function

#End Region

#Region "Factory Methods"

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' A line with no logical tokens can't declare anything.
            If u.LogicalTokenCount < 1 Then
                Return False
            End If
            ' Excluding lines that hold End stops "End Module" from matching as a new module
            ' declaration.
            If u.Tokens.AnyTokenIs(GetType(ModuleToken)) AndAlso Not u.Tokens.AnyTokenIs(GetType(EndToken)) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

#End Region

#Region "Conversion Methods"

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Dim modifiersString As String
        Dim moduleString As String = ""

        ' For example, modifiers "public" and name Foo give "public sealed class Foo" for C#. With
        ' no modifiers the leading space is skipped, giving "sealed class Foo".
        modifiersString = Modifiers.ToTargetLanguage
        If modifiersString.Length > 0 Then
            moduleString += modifiersString + " "
        End If

        ' Every target other than C# gets "final" in place of "sealed".
        If TargetLanguage = ModMain.TargetLanguageType.CSharp Then
            moduleString += "sealed"
        Else
            moduleString += "final"
        End If

        moduleString = moduleString + " class " + Name.ToTargetLanguage

        Return moduleString

    End Function

#End Region

#Region "Analysis Methods"
#End Region

End Class
