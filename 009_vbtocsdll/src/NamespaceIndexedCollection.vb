''' <summary>
''' Maps namespace names to lists of every namespace block declared under that name. Keys are stored
''' upper-cased, and Contains and Item upper-case their arguments too, so lookups ignore case.
''' NamespaceLine.Parse registers each block through the two-argument Add, and NamespaceNameToken
''' reads the lists through Item. ResolveTerm binds a term to the first block registered for its
''' identifier.
''' </summary>
Public NotInheritable Class NamespaceIndexedCollection
    Inherits VBConverterIndexedObjectCollection

    Public Sub New()
        MyBase.New()
    End Sub

#Region "Setting Methods"

    Public Sub Add(ByVal nameSpaceName As String)
        Try
            ' An unknown name gets a list holding a Nothing entry. A name that is already present
            ' is left unchanged.
            If Not Me(nameSpaceName) Then
                Me.Add(nameSpaceName, DirectCast(Nothing, NamespaceLine))
            End If
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub

    Public Sub Add(ByVal nameSpaceName As String, ByVal nameSpaceLine As NamespaceLine)
        Try

            ' The list is created once per name. Later blocks with the same name, such as two
            ' "Namespace Utils" blocks in separate files, are appended to that same list.
            If Not Me(nameSpaceName) Then
                MyBase.Add(nameSpaceName.ToUpper, New NamespaceLineCollection)
            End If
            ' Item upper-cases the key again, so this lookup finds the entry stored upper-cased
            ' just above.
            DirectCast(Me.Item(nameSpaceName), NamespaceLineCollection).Add(nameSpaceLine)
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub

    Public Function ResolveTerm(ByVal term As Term) As Boolean
        Try

            Dim termIdentifier As String

            termIdentifier = term.Identifier.ToUpper
            If Not Me(termIdentifier) Then Return False

            Dim namespaces As NamespaceLineCollection
            namespaces = DirectCast(Me.Item(termIdentifier), NamespaceLineCollection)
            ' A name whose list is empty counts as unresolved.
            If namespaces.Length = 0 Then Return False

            '---------------------------------------------------------------------------
            '   There are multiple identifiers, but we just care about the first.
            '---------------------------------------------------------------------------
            Dim firstNamespaceLine As NamespaceLine
            ' The term takes the name token of the earliest registered block. Any later blocks
            ' with the same name are ignored here.
            firstNamespaceLine = DirectCast(namespaces(0), NamespaceLine)
            term.Definition = firstNamespaceLine.Name

            Return True
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return False
        End Try
    End Function

#End Region

#Region "Properties and Other Getter/Setter Methods"

    Default Public Overrides ReadOnly Property Contains(ByVal key As String) As Boolean
        Get
            Try

                ' A Nothing key counts as absent instead of being upper-cased.
                If key Is Nothing Then Return False
                Return MyBase.Contains(key.ToUpper)
            Catch ex As Exception
                ModMain.HandleException(ex)
                Return False
            End Try
        End Get
    End Property

    Public Overrides ReadOnly Property Item(ByVal key As String) As Object
        Get
            Try

                ' A Nothing key returns Nothing, which callers such as NamespaceNameToken treat as
                ' "no blocks registered".
                If key Is Nothing Then Return Nothing
                Return MyBase.Item(key.ToUpper)
            Catch ex As Exception
                ModMain.HandleException(ex)
                Return Nothing
            End Try
        End Get
    End Property

#End Region


End Class
