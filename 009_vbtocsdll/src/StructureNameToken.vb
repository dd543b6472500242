''' <summary>
''' Type token naming a declared structure, as produced by StructureLine.CreateNameToken. It answers
''' true to both IsStructureNameToken and IsStruct, which marks the declared type as a structure.
''' </summary>
Public NotInheritable Class StructureNameToken
    Inherits TypeToken


    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub


    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal InAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, InAttribute)
    End Sub

    Overrides Function IsStructureNameToken() As Boolean
        Return True
    End Function

    Overrides Function IsStruct() As Boolean
        Return True
    End Function
End Class
