''' <summary>
''' A name and value pair held by InspectorObjects. The two-argument constructor runs the default
''' constructor first, then stores both arguments through their properties unchanged.
''' </summary>
Public NotInheritable Class InspectorObject
Inherits VBConverterObject
Private m_Name As String
Private m_Value As Object
Public Sub New()
	MyBase.New()
End Sub
Public Sub New(ByVal name As String, ByVal value As Object)
	Me.New()
	Me.Name = name
	Me.Value = value
End Sub
Public Property Name() As String
	Get
		Return m_Name
	End Get
	Set(ByVal Value As String)
		m_Name = Value
	End Set
End Property
Public Property Value() As Object
	Get
		Return m_Value
	End Get
	Set(ByVal Value As Object)
		m_Value = Value
	End Set
End Property
End Class
