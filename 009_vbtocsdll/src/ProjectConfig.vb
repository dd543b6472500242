''' <summary>
''' A configuration in a Project File
''' </summary>
Public NotInheritable Class ProjectConfig
    Inherits VBConverterObject
    ''' <summary>
    ''' The name, output path and constants stay Nothing until they are assigned, because nothing in
    ''' this class fills them.
    ''' </summary>
    Private m_Name As String
    Private m_OutputPath As String
    Private m_DefineConstants As Hashtable

    Public Property Name() As String
        Get
            Return Me.m_Name
        End Get
        Set(ByVal Value As String)
            Me.m_Name = Value
        End Set
    End Property

    Public Property OutputPath() As String
        Get
            Return Me.m_OutputPath
        End Get
        Set(ByVal Value As String)
            Me.m_OutputPath = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored Hashtable itself rather than a copy, so entries a caller adds
    ''' or removes change this configuration.
    ''' </summary>
    Public Property DefineConstants() As Hashtable
        Get
            Return Me.m_DefineConstants
        End Get
        Set(ByVal Value As Hashtable)
            Me.m_DefineConstants = Value
        End Set
    End Property
End Class
