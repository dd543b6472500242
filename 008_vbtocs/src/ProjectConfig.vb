' Plain holder for one project configuration: a name, an output path and a table of define
' constants, with no logic of its own.
Option Explicit On 
Option Strict On
Public NotInheritable Class ProjectConfig
    Inherits VBConverterObject

    Public Sub New()
    End Sub

    Private m_Name As String
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
        End Set
    End Property

    Private m_OutputPath As String
    Public Property OutputPath() As String
        Get
            Return m_OutputPath
        End Get
        Set(ByVal Value As String)
            m_OutputPath = Value
        End Set
    End Property


    ''' <summary>
    ''' Starts as Nothing because the constructor does not create it; the getter returns the stored
    ''' Hashtable itself, so changes made through it affect this object.
    ''' </summary>
    Private m_DefineConstants As Hashtable
    Public Property DefineConstants() As Hashtable
        Get
            Return m_DefineConstants
        End Get
        Set(ByVal Value As Hashtable)
            m_DefineConstants = Value
        End Set
    End Property
End Class
