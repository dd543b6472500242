Public NotInheritable Class NamespaceLineCollection
    Inherits LogicalLineCollection

    ' A Namespace Collection is used to identify one or more namespaces.
    ' A namespace collection is somewhat different than other collections. It distinguishes
    ' a namespace as being one or more namespaces having the same name. An identifier in
    ' a namespace can be referenced throughout all of the namespaces in a namespace collection.

#Region "Identifiers"

    ''' <summary>
    ''' Modules declared in any block of this namespace. NamespaceNameToken searches them after the
    ''' namespace blocks themselves.
    ''' </summary>
    Private m_Modules As ModuleLineCollection
    Private m_Classes As ClassLineCollection

#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Properties"

    Public Property Modules() As ModuleLineCollection
        Get
            ' Both lists are created on first read, so callers can add to them without checking
            ' for Nothing.
            If IsNothing(m_Modules) Then
                m_Modules = New ModuleLineCollection
            End If
            Return m_Modules
        End Get
        Set(ByVal Value As ModuleLineCollection)
            m_Modules = Value
        End Set
    End Property

    Public Property Classes() As ClassLineCollection
        Get
            If IsNothing(m_Classes) Then
                m_Classes = New ClassLineCollection
            End If
            Return m_Classes
        End Get
        Set(ByVal Value As ClassLineCollection)
            m_Classes = Value
        End Set
    End Property

#End Region

End Class
