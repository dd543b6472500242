''' <summary>
''' Token naming an Enum declaration; it reports itself as an enum name and as a type definition,
''' and resolves terms by handing them to the identifiers of the EnumLine that owns it.
''' </summary>
Public NotInheritable Class EnumNameToken
Inherits AggregateNameToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Overrides Function IsEnumNameToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Overrides Function IsTypeDefinition() As Boolean
        Return True
    End Function

    Default Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            Try
                ' Lookup goes only through the owning EnumLine's identifiers, with an empty
                ' identifier; if the owning line is not an EnumLine the cast throws, the exception
                ' is handled and False is returned.
                Dim l As EnumLine = CType(LogicalLine, EnumLine)
                Return l.Identifiers.ResolveTerm(term, "")
            Catch ex As System.Exception
                ModMain.HandleException(ex)
                Return False
            End Try
        End Get
    End Property
End Class
