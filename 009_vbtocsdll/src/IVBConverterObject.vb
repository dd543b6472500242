' identifies an object which converts to a subset of a line

Public Interface IVBConverterObject
    Function IsIdentifierToken() As Boolean
    Function IsTypeLine() As Boolean
    Function IsClassLine() As Boolean
    ''' <summary>
    ''' Qualifier defaults to an empty string when the caller passes none.
    ''' </summary>
    Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
End Interface 'IVBConverterObject
