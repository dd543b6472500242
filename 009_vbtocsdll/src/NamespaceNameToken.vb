''' <summary>
''' The name token for a Namespace line, reported as a type definition. Its ResolveTerm widens
''' lookup beyond the block it names. It tries the base type-token lookup first, then the other
''' blocks registered under the same fully qualified name in Project.Namespaces, and finally the
''' modules recorded in that list. As a result, a term declared in any block or recorded module of
''' the same namespace resolves.
''' </summary>
Public NotInheritable Class NamespaceNameToken
    Inherits TypeToken

#Region "Member Variables"
#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)

        MyBase.New(t)
    End Sub

Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
    MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
End Sub


    Public Overrides Function IsNamespaceNameToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsTypeDefinition() As Boolean
        Return True
    End Function

#End Region

#Region "Scoping-related Methods"

#Region "Identification Methods"

    Default Public Overloads Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            Try

                '===========================================================================
                '   If the term is resolved within this namespace, then fine.
                '===========================================================================
                If MyBase.ResolveTerm(term, identifier, includeProtected) Then Return True

                Dim namespaces As NamespaceLineCollection
                ' Item upper-cases the key, so the fully qualified name matches the registered
                ' entry whatever its case.
                namespaces = DirectCast(Project.Namespaces.Item(Me.FullyQualifiedName), NamespaceLineCollection)
                ' Blocks are registered under the full name, enclosing namespaces included. Nothing
                ' means no block was registered under this name.
                If namespaces Is Nothing Then Return False
                Dim otherNamespaceLine As NamespaceLine
                For Each otherNamespaceLine In namespaces.Contents
                    ' The owning block is skipped because the base lookup above has already
                    ' searched it.
                    If otherNamespaceLine Is Me.LogicalLine Then Continue For
                    ' Other blocks are searched with an empty identifier, so only the term itself
                    ' drives their lookup.
                    If otherNamespaceLine.Identifiers.ResolveTerm(term, "") Then
                        Return True
                    End If
                Next

                Dim containedModule As ModuleLine

                ' Modules is created empty on first access, so a name with no recorded modules
                ' simply ends the search here.
                For Each containedModule In namespaces.Modules.Contents
                    If containedModule.ResolveTerm(term, identifier, includeProtected) Then
                        Return True
                    End If
                Next

                '===========================================================================
                '    The term was not confirmed in this class or module
                '===========================================================================
                Return False

            Catch ex As Exception
                ' Any failure is reported and treated as unresolved rather than being passed to
                ' the caller.
                ModMain.HandleException(ex)
                Return False
            End Try
        End Get
    End Property

#End Region


#End Region

End Class
