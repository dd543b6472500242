''' <summary>
''' One clause of an Imports statement: either a name alone, or an alias, an equals sign and a name.
''' The constructor classifies the token span, adds the name to the project's imported namespaces,
''' and marks the line as a parse error for any other span length, leaving both names Nothing. An
''' aliased clause is recorded as a code problem in the database. ToTargetLanguage writes a C# using
''' directive, or an import ... .* line when the target is not C#.
''' </summary>
Public NotInheritable Class ImportDefinition

    Inherits VBConverterObject

    Private m_AliasName As ImportAliasNameToken
    Private m_TypeName As ImportTypeNameToken
    Private m_Line As ImportsLine
    Private m_TypeNameString As String


    Sub New()

        MyBase.New()

    End Sub

    Sub New(ByVal line As ImportsLine, ByVal startIndex As Integer, ByVal endIndex As Integer)

        'Class name is optional

        Me.New()

        AliasName = Nothing

        TypeName = Nothing

        Me.Line = line

        ' One token is a plain name; three tokens are alias, equals sign and name. Any other
        ' length stops before TypeNameString is set or the name is registered.
        If startIndex = endIndex Then

            'Type name only

            TypeName = New ImportTypeNameToken(CType(line.Tokens.Contents(startIndex), Token))

        ElseIf startIndex + 2 = endIndex Then

            AliasName = New ImportAliasNameToken(CType(line.Tokens.Contents(startIndex), Token))

            TypeName = New ImportTypeNameToken(CType(line.Tokens.Contents(endIndex), Token))

        Else

            line.ParseError = True

            Exit Sub

        End If

        TypeNameString = TypeName.Value

        Line.File.Project.AllImportedNamespaces.Add(TypeName.Value)

    End Sub

    Public Property TypeNameString() As String
        Get
            Return m_TypeNameString
        End Get
        Set(ByVal Value As String)
            m_TypeNameString = Value
        End Set
    End Property

    Public Property Line() As ImportsLine
        Get
            Return m_Line
        End Get
        Set(ByVal Value As ImportsLine)
            m_Line = Value
        End Set
    End Property

    Public Property AliasName() As ImportAliasNameToken
        Get
            Return m_AliasName
        End Get
        Set(ByVal Value As ImportAliasNameToken)
            m_AliasName = Value
        End Set
    End Property

    Public Property TypeName() As ImportTypeNameToken
        Get
            Return m_TypeName
        End Get
        Set(ByVal Value As ImportTypeNameToken)
            m_TypeName = Value
        End Set
    End Property

    Function Project() As VBProjectFile

        Project = Line.Project

    End Function

    Overrides Sub InsertVBCodeProblems()

        MyBase.InsertVBCodeProblems()

        If Not AliasName Is Nothing Then

            ModDatabase.InsertLineProblem(Line, ModProblemTypes.ProblemTypes.Import_Alias, ModDatabase.SubstituteLongDescription(ModProblemTypes.ProblemTypes.Import_Alias, AliasName.Value))

        End If

    End Sub

    Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.CSharp Then

            ' The alias form is written only when the .NET 2.0 flag is set; otherwise the alias is
            ' dropped and a plain using is produced.
            If ModMain.IsDotNetFramework20 Then

                If IsNothing(AliasName) Then

                    Return "using " & TypeName.ToTargetLanguage & ";"

                Else

                    Return "using " & AliasName.ToTargetLanguage & " = " & TypeName.ToTargetLanguage & ";"

                End If

            Else

                Return "using " & TypeName.ToTargetLanguage & ";"

            End If

        Else

            Return "import " & TypeName.ToTargetLanguage & ".*;"

        End If

    End Function

End Class
