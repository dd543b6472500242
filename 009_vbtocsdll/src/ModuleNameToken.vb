''' <summary>
''' The name token for a Module declaration, created by ModuleLine.CreateNameToken. Its ResolveTerm
''' looks a term up among the identifiers declared inside the owning module line.
''' </summary>
Public NotInheritable Class ModuleNameToken
    Inherits AggregateNameToken

#Region "Member Variables"
#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)

        MyBase.New(t)
    End Sub

    Public Overrides Function IsModuleNameToken() As Boolean
        Return True
    End Function

Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
    MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
End Sub


''' <summary>
''' The cast assumes LogicalLine is a ModuleLine. Any exception, including a failed cast, is passed
''' to HandleException and counts as unresolved. The identifier and includeProtected arguments are
''' not used.
''' </summary>
Default Public Overloads Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
    Get

        Try
            Dim tempModuleLine As ModuleLine = Me.LogicalLine
            Return tempModuleLine.Identifiers.ResolveTerm(term, "")
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return False
        End Try
    End Get
End Property

#End Region

End Class
