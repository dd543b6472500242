Public Interface IConversionProblem
    Inherits IProblem
    'makes more user-friendly explanation of the problem
    Function SuggestedAction() As String
    ''' <summary>
    ''' ErrorText gives the problem's error wording, alongside SuggestedAction.
    ''' </summary>
    Function ErrorText() As String
End Interface
