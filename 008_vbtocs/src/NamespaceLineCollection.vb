''' <summary>
''' Holds the NamespaceLine entries registered under one namespace name. It also holds module and
''' class line collections that each getter creates empty on first read, so callers such as
''' NamespaceNameToken.ResolveTerm can loop over Modules without checking for Nothing.
''' </summary>
Public NotInheritable Class NamespaceLineCollection
    Inherits LogicalLineCollection

    Private m_Modules As ModuleLineCollection
    Private m_Classes As ClassLineCollection

    Public Sub New()
        MyBase.new()
    End Sub

    Public Property Modules() As ModuleLineCollection
        Get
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


End Class
