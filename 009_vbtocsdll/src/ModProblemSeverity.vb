' Ranks problems from Critical at 1 to Low at 4; zero is unnamed.
Option Strict On
Option Explicit On
Public Module ModProblemSeverity
    Public Enum ProblemSeverity
        Critical = 1
        High = 2
        Medium = 3
        Low = 4
    End Enum
End Module
