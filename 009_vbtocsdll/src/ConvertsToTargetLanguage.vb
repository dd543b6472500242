''' <summary>
''' Anything that writes itself in the target language.
''' </summary>
Public Interface ConvertsToTargetLanguage
    ''' <summary>
    ''' Qualifier defaults to an empty string when the caller passes none.
    ''' </summary>
    Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
End Interface
