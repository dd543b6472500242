' Name token of a Namespace line, flagged as a type definition. ResolveTerm tries the base
' resolution first. It then takes every block registered under this namespace's full name, asks
' the identifiers of each other block, and then each module recorded for the namespace. It returns
' True at the first match. Exceptions are reported and give False.
Imports System.Data.Odbc

Public NotInheritable Class NamespaceNameToken
    Inherits TypeToken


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

    Public Overrides Function IsNamespaceNameToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsTypeDefinition() As Boolean
        Return True
    End Function


    Public Overloads Overrides ReadOnly Property ResolveTerm( _
    ByVal term As Term, _
    Optional ByVal identifier As String = "", _
    Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            Dim [nameSpace] As NamespaceLineCollection
            Dim line As NamespaceLine
            Dim containedModule As ModuleLine

            Try
                If MyBase.ResolveTerm(term, identifier, includeProtected) Then Return True

                ' Lookup by the full name, enclosing namespaces included, as the blocks are
                ' registered; it ignores case. An unknown namespace gives Nothing.
                [nameSpace] = DirectCast(Project.Namespaces.Item(FullyQualifiedName), NamespaceLineCollection)

                If [nameSpace] Is Nothing Then Return False

                For Each line In [nameSpace].Contents
                    ' The block that owns this token is skipped, so only sibling blocks of the
                    ' same namespace are searched here.
                    If line Is Me.LogicalLine() Then Continue For

                    If line.Identifiers.ResolveTerm(term) Then Return True
                Next

                ' Modules is never Nothing here, because its getter creates an empty collection on
                ' first read.
                For Each containedModule In [nameSpace].Modules.Contents
                    If containedModule.ResolveTerm(term, identifier, includeProtected) Then Return True
                Next

                Return False
            Catch ex As Exception
                ModMain.HandleException(ex)
                Return False
            End Try
        End Get

    End Property

End Class
