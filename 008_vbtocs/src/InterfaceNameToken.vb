''' <summary>
''' Name token of an interface declaration, created by InterfaceLine.CreateNameToken and reported as
''' a type definition. Its ResolveTerm looks up a term first among the identifiers of its own
''' interface line. It then tries each super-interface's definition in list order, so members
''' reachable through Inherits also resolve.
''' </summary>
Public NotInheritable Class InterfaceNameToken
	Inherits AggregateNameToken
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal t As Token)
		MyBase.New(t)
	End Sub
	Public Overrides Function IsInterfaceNameToken() As Boolean
		Return True
	End Function

	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
	ByVal logicalLineIndex As Integer, _
	ByVal value As String, _
	ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    ''' <summary>
    ''' The own-line lookup passes an empty identifier, while the super-interface lookups pass the
    ''' caller's identifier; includeProtected is not used. Super-interfaces with no definition are
    ''' skipped. Any exception, such as a cast failure when the owning line is not an interface
    ''' line, goes to HandleException and counts as no match.
    ''' </summary>
    Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, _
                Optional ByVal identifier As String = "", _
                Optional ByVal includeProtected As Boolean = False) As Boolean
        Get

            Dim superInterfaceir As IdentifierReferenceToken
            Dim iLine As InterfaceLine
            Try

                If CType(LogicalLine(), AggregateLogicalLine).Identifiers.ResolveTerm(term, "") Then Return True

                iLine = CType(Me.LogicalLine, InterfaceLine)
                If Not IsNothing(iLine.SuperInterfaces) Then
                    For Each superInterfaceir In iLine.SuperInterfaces.Contents
                        If Not IsNothing(superInterfaceir.Definition) AndAlso superInterfaceir.Definition.ResolveTerm(term, identifier) Then
                            Return True
                        End If
                    Next
                End If

                Return False

            Catch ex As Exception
                HandleException(Project, ex)
                Return False

            End Try
        End Get
    End Property
    Public Overrides Function IsTypeDefinition() As Boolean
        Return True
    End Function
End Class
