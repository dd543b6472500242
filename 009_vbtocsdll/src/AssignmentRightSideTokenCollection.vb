''' <summary>
''' Holds the right-hand tokens of an assignment as a start-to-end slice of a token collection,
''' converted by coercing them to the left side's type. ToTargetLanguage reads that left side, which
''' only the four-argument constructor stores.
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
        Me._leftSide = leftSide
    End Sub

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Return Me.ConvertToType(Me._leftSide.Type)
    End Function
End Class
