''' <summary>
''' Abstract base for integer-typed numeric tokens. Definition reports System.Int32 through
''' ExternalType.InstanceFor. ToTargetLanguage defers to NumericToken's conversion with an empty
''' qualifier, whatever qualifier is passed in.
''' </summary>
Public MustInherit Class IntegerTypeToken
Inherits NumericToken

Protected Sub New()
    MyBase.New()
End Sub
Protected Sub New(ByVal t As Token)
	MyBase.New(t)
End Sub

Public Overrides Function IsIntegerTypeToken() As Boolean
	Return True
End Function
Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
ByVal logicalLineIndex As Integer, _
ByVal value As String, _
ByVal inAttribute As Boolean)
	MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
End Sub
Public Overrides Function Definition() As IIdentifierDefinition
	Return ExternalType.InstanceFor(GetType(System.Int32))
End Function


Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
	Dim t As String = MyBase.ToTargetLanguage("")
	Return t
End Function

End Class
