''' <summary>
''' Base for tokens that introduce a name; building one from a token or from a line position
''' registers it in the nearest symbol table. Variable and constant names on an aggregate line go
''' into that line's own table. Other names go to the nearest ancestor that holds identifiers, or
''' else to the file, and every registered name is also added to the project-wide list when a
''' project exists.
''' </summary>
Public MustInherit Class DefiningIdentifierToken
    Inherits IdentifierToken

    Protected Sub New()
        MyBase.New()
    End Sub
    Protected Sub New(ByVal t As Token)
        MyBase.new(t)
        ' Only this constructor renames reserved words before registering; the line-position
        ' constructor registers without renaming, and the string constructor does neither.
        RenameIfTargetReservedWord()
        PopulateSymbolDictionaries()
    End Sub
    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.new(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
        PopulateSymbolDictionaries()
    End Sub
    Protected Sub New(ByVal s As String)
        MyBase.new(s)
    End Sub
    Protected Overridable Sub RenameIfTargetReservedWord()
        ' A name that is a reserved word in the target language gets TargetSpecialChar in front of
        ' it, so it stays a usable identifier.
        If IsTargetLanguageReserveWord(Value) Then Value = TargetSpecialChar & Value
    End Sub
    Public Sub RenameToken()
        LastTerm().RenameTerm()
    End Sub
    Function SameNameAsEnclosingType() As Boolean
        ' Outside any type, the name is compared, ignoring case, with the name of the enclosing
        ' module instead.
        If LogicalLine.ContainingTypeLine Is Nothing Then
            If (LogicalLine.ContainingModuleLine Is Nothing) Then Return False
            If Value.ToUpper = CType(LogicalLine.ContainingModuleLine.Name, IdentifierToken).Value.ToUpper Then Return True
            Return False
        End If
        If Value.ToUpper = LogicalLine.ContainingTypeLine.Name.Value.ToUpper Then Return True
        Return False
    End Function

    Private Sub PopulateSymbolDictionaries()
        If LogicalLine.IsAggregateLogicalLine AndAlso IsVariableConstantNameToken Then
            CType(LogicalLine, AggregateLogicalLine).Identifiers.Add(Me)
        Else
            If IsNothing(LogicalLine.Parent) Then
                LogicalLine.File.Identifiers.Add(Me)
            Else
                Dim p As AggregateLogicalLine = CType(LogicalLine.Parent, AggregateLogicalLine)
                ' Climbs the parents until one accepts identifiers; if it runs out of parents, the
                ' file's table is used.
                Do Until p.ShouldContainIdentifiers()
                    p = p.Parent
                    If IsNothing(p) Then Exit Do
                Loop
                If IsNothing(p) Then
                    LogicalLine.File.Identifiers.Add(Me)
                Else
                    p.Identifiers.Add(Me)
                End If
            End If
        End If
        If IsNothing(Project) Then Exit Sub
        Project.AllIdentifiers.Add(Me)
    End Sub
    Public Overrides Function IsDefiningIdentifierToken() As Boolean
        Return True
    End Function
    Overrides Function SystemType() As System.Type
        If Type Is Nothing Then Return GetType(Object)
        Return Type.SystemType
    End Function
End Class
