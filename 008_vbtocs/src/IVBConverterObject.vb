''' <summary>
''' Produces target-language text for an object, with an optional qualifier, and answers three
''' classification queries.
''' </summary>
Public Interface IVBConverterObject
    Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    Function IsIdentifierToken() As Boolean
    Function IsTypeLine() As Boolean
    Function IsClassLine() As Boolean
End Interface
