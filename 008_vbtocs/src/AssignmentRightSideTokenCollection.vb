''' <summary>
''' Right-hand token range of an assignment that keeps a reference to its left side, so the
''' converted value can be shaped to the left side's type.
''' </summary>
Public NotInheritable Class AssignmentRightSideTokenCollection
    Inherits StatementTokenCollection

    Private _leftSide As AssignmentLeftSideTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub


    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer, ByVal leftSide As AssignmentLeftSideTokenCollection)
        MyBase.New(tokenCollection, startIndex, endIndex)
        _leftSide = leftSide
    End Sub

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Only the four-argument constructor sets _leftSide, which this conversion reads to get
        ' the target type.
        Return ConvertToType(_leftSide.Type())
    End Function
End Class
