''' <summary>
''' Abstract base for keyword tokens. Each subclass supplies its fixed Keyword text, which ToString
''' and Value both return.
''' </summary>
Public MustInherit Class KeywordToken
    Inherits Token
    Public Overrides Function IsKeywordToken() As Boolean
        Return True
    End Function
    Protected Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
                        ByVal logicalLineIndex As Int32, _
                        ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub
    Public Overrides Function ToString() As String
        Return Keyword
    End Function
    ''' <summary>
    ''' The setter discards what it is given, so assigning Value never changes a keyword token's
    ''' text.
    ''' </summary>
    Public Overrides Property Value() As String
        Get
            Return Keyword
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    Public MustOverride ReadOnly Property Keyword() As String
End Class
