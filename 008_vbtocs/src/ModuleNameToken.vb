''' <summary>
''' Name token for a module declaration, created by ModuleLine from the token after Module.
''' ResolveTerm asks the owning ModuleLine's Identifiers for the term, passing an empty identifier.
''' Any failure, including a line that is not a ModuleLine, goes to HandleException and resolves as
''' False.
''' </summary>
Public NotInheritable Class ModuleNameToken
    Inherits AggregateNameToken
    Sub New()
        MyBase.New()
    End Sub
    Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    Public Overrides Function IsModuleNameToken() As Boolean
        Return True
    End Function
    Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub
    Default Public Overrides Overloads ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            Try
                Dim ml As ModuleLine = CType(LogicalLine(), ModuleLine)
                Return ml.Identifiers(term, "")
            Catch ex As Exception
                HandleException(ex)
                Return False
            End Try
        End Get
    End Property
End Class
