''' <summary>
''' Extends IProblem with a suggested action and error text for a conversion problem.
''' </summary>
Public Interface IConversionProblem
    Inherits IProblem
    Function SuggestedAction() As String
    Function ErrorText() As String
End Interface
