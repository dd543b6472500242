''' <summary>
''' Reported problem that adds short and long descriptions and a performance flag to IProblem.
''' </summary>
Public Interface IPerformanceProblem
    Inherits IProblem

    Function ShortDescription() As String
    Function LongDescription() As String
    Function IsPerformanceProblem() As Boolean

End Interface
