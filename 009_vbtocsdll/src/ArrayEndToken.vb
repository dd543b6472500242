''' <summary>
''' Marks the closing brace of a braced array initializer, with "}" as its keyword;
''' ArrayStartToken.MatchingEndArrayToken reaches it by counting nested start and end tokens.
''' </summary>
Public NotInheritable Class ArrayEndToken
    Inherits ArrayToken

    ''' <summary>
    ''' Creates a new ArrayEndToken object with a value of Nothing
    ''' </summary>
    '''
    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsArrayEndToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, inAttribute)
    End Sub

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "}"
        End Get
    End Property
End Class
