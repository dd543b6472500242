''' <summary>
''' Name token of an enum declaration, created by EnumLine and reported as a type definition.
''' Resolving a term against it looks inside the owning EnumLine's Identifiers, so terms are
''' resolved among the identifiers that the enum line holds.
''' </summary>
Public NotInheritable Class EnumNameToken
    Inherits AggregateNameToken
    '-------------------------------------------------------------------------------
    Public Sub New()
        MyBase.new()
    End Sub
    '-------------------------------------------------------------------------------
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    '-------------------------------------------------------------------------------
    Public Overrides Function IsEnumNameToken() As Boolean
        Return True
    End Function
    '-------------------------------------------------------------------------------
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub
    '-------------------------------------------------------------------------------
    Public Overrides Function IsTypeDefinition() As Boolean
        Return True
    End Function
    '-------------------------------------------------------------------------------
    Default Public Overloads Overrides ReadOnly Property ResolveTerm(ByVal term As vbtocs.Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            Try
                ' The cast assumes the token belongs to an EnumLine. Any failure, including a
                ' different line type, is reported and counts as unresolved.
                Dim e As EnumLine = CType(Me.LogicalLine, EnumLine)
                Return e.Identifiers.ResolveTerm(term, "")
            Catch ex As Exception
                vbtocs.HandleException(ex)
                Return False
            End Try
        End Get
    End Property
    '-------------------------------------------------------------------------------
End Class
