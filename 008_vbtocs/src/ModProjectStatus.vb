''' <summary>
''' Project conversion states are numbered from 1, so zero matches no named status.
''' </summary>
Public Module ModProjectStatus
    Enum ProjectStatus
        Not_Converted_Yet = 1
        Cant_Convert = 2
        Converted_Successfully = 3
        Converted_With_Errors = 4
        Trial_Limit_Exceeded = 5
    End Enum
End Module
