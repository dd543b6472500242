' Tracks a project's conversion outcome, numbered 1 to 5, so the default 0 names no status.
Option Strict On
Option Explicit On
Public Module ModProjectStatus
    Public Enum ProjectStatus
        Not_Converted_Yet = 1
        Cant_Convert = 2
        Converted_Successfully = 3
        Converted_With_Errors = 4
        Trial_Limit_Exceeded = 5
    End Enum
End Module
