' Member order matches, index for index, the display-string arrays in ApplicationSettings and the
' integers stored for those settings.
Option Explicit On
Option Strict On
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
