''' <summary>
''' Declares the choices for what to do after checking (pause, or convert unless problems at or
''' above a severity level are found) and after converting, the loop kinds For, While, Do or none
''' specified, and a logical token collection for while conditions.
''' </summary>
Public Enum AfterCheckingActionType
    Pause_to_Review_Potential_Problems
    Convert_if_No_Medium_Severity_Problems_or_Greater_Found
    Convert_if_No_High_Severity_Problems_or_Greater_Found
    Convert_if_No_Critical_Severity_Problems_Found
End Enum

Public Enum AfterConvertingActionType
    Pause_to_Review_Conversion_Statistics
    Proceed_to_Conversion_Results
End Enum


Public Enum ContinueType
    [For]
    [While]
    [Do]
    NotSpecified
End Enum

Public NotInheritable Class WhileConditionTokenCollection
    Inherits LogicalTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class
