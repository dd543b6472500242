''' <summary>
''' Logical line for an Imports statement. Parse builds an ImportDefinitionCollection from the
''' tokens after the Imports keyword through the last token and appends it to the file's import
''' definitions. The line produces no target-language text itself, and its problem reporting runs
''' the base check and then each clause's check.
''' </summary>
Public NotInheritable Class ImportsLine

    '[Imports] Namespace [= NamespaceOrTypeName]

    Inherits NonAggregateLogicalLine

    Private m_ImportDefinitions As ImportDefinitionCollection

    Sub New()

        MyBase.New()

    End Sub

    Sub New(ByVal ul As UndefinedLine)

        MyBase.New(ul)

    End Sub

    Public Property ImportDefinitions() As ImportDefinitionCollection
        Get
            Return m_ImportDefinitions
        End Get
        Set(ByVal Value As ImportDefinitionCollection)
            m_ImportDefinitions = Value
        End Set
    End Property

    Overrides Function IsImportsLine() As Boolean

        Return True

    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get

            If u.LogicalTokenCount < 1 Then Return False

            If u.FirstLogicalToken.IsImportsToken Then

                Return True

            End If

        End Get
    End Property

    Protected Overrides Function Parse() As Boolean

        Dim eol As Token

        ' Imports alone, with no name after it, fails to parse and creates no definitions.
        If LogicalTokenCount < 2 Then Return False

        eol = LastLogicalToken

        If eol Is Nothing Then Return False

        ImportDefinitions = New ImportDefinitionCollection(Me, SecondLogicalToken.LogicalLineIndex, eol.LogicalLineIndex)

        File.ImportDefinitions.Add(ImportDefinitions)

        Return True

    End Function

    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            Return False
        End Get
    End Property

    Overrides Sub InsertVBCodeProblems()

        Dim definition As ImportDefinition

        MyBase.InsertVBCodeProblems()

        ' ImportDefinitions is assigned only by Parse, so this loop depends on a successful Parse
        ' having run.
        For Each definition In ImportDefinitions.Contents

            definition.InsertVBCodeProblems()

        Next

    End Sub

End Class
