' identifies an object which converts to a subset of a line

Public Interface IVBConverterObject
    Inherits ConvertsToTargetLanguage
    Function IsIdentifierToken() As Boolean
    Function IsTypeLine() As Boolean
    Function IsClassLine() As Boolean
End Interface 'IVBConverterObject
