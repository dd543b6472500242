' Enumerations listing the report options for projects and for group problems, notes and errors;
' each enum's values run from zero in declared order.
Imports JetOleDb

Public Enum ProjectReportType
    ByProjectStatus
    ByProjectName
    ByLinesOfCode
    ByNbrProblems
    ByNbrNotes
    ByNbrErrors
    ByConversionTime
End Enum

Public Enum GroupProblemsReportType
    ByProjectName
    BySeverity
    ByType
End Enum

Public Enum GroupNotesReportType
    ByProjectName
    BySeverity
    ByType
End Enum

Public Enum GroupErrorsReportType
    ByProjectName
    BySeverity
    ByErrorCode
End Enum
