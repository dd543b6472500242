' Token for a namespace identifier. It answers False to IsIdentifierToken, so counts of plain
' identifiers leave it out, and True to the namespace and type-definition tests. It is always
' valid.
Imports Microsoft.VisualBasic

Public NotInheritable Class NamespaceIdentifierToken
    Inherits IdentifierToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.new(t)
    End Sub

    Public Sub New( _
    ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
    ByVal logicalLineIndex As Integer, _
    ByVal value As String, _
    ByVal inAttribute As Boolean)

        MyBase.new(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)

    End Sub

    Public Overrides Function IsIdentifierToken() As Boolean
        Return False
    End Function

    Public Overrides Function IsNamespaceIdentifierToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsTypeDefinition() As Boolean
        Return True
    End Function

    Public Overloads Overrides Function IsValidToken() As Boolean
        Return True
    End Function

    Public Overloads Overrides Function ToTargetLanguage( _
    Optional ByVal qualifier As String = "") As String

        ' Only the first character is upper-cased and the rest is kept as written, so "data"
        ' becomes "Data" and "myApp" becomes "MyApp".
        Return Left(Me.Value, 1).ToUpper() & Right(Me.Value, Me.Value.Length - 1)
    End Function
End Class
