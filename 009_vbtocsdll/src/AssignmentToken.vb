''' <summary>
''' Abstract base of the assignment operator tokens; IsAssignmentToken is sealed to True, which
''' AssignmentLine.Match tests and AssignmentLine.Parse locates by type.
''' </summary>
Public MustInherit Class AssignmentToken
    Inherits OperatorToken


    Protected Sub New()
    End Sub

    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub

    Public NotOverridable Overrides Function IsAssignmentToken() As Boolean
        Return True
    End Function
End Class
