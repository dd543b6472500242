''' <summary>
''' Represents the Nothing keyword and renders it as the target-language null literal. Unlike the
''' sibling keyword tokens, it can also be built from a logical-line token collection, an index into
''' it and an attribute flag, all passed unchanged to KeywordToken.
''' </summary>
Public NotInheritable Class NothingToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsNothingToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Nothing"
        End Get
    End Property

    Public Sub New( _
    ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
    ByVal logicalLineIndex As Integer, _
    ByVal isInAttribute As Boolean)

        MyBase.new(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub

    ''' <summary>
    ''' Always emitted as "null". The qualifier is ignored.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "null"
    End Function

End Class
