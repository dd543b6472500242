' Keyword token for "Nothing" that converts to "null" whatever qualifier is passed.
Option Explicit On 

Public NotInheritable Class NothingToken
    Inherits KeywordToken

    Public Overrides Function IsNothingToken() As Boolean
        Return True
    End Function
    '-------- Keyword ----------------------------------------------------------
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Nothing"
        End Get
    End Property
    '-------- reserved constructors --------------------------------------------
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Takes the owning token collection, the token's index in it and whether it sits inside an
    ''' attribute, and hands all three to KeywordToken. It takes no value string, unlike the
    ''' literal-token constructors.
    ''' </summary>
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub

    '-------- ToTargetLanguage ----------------------------------------------------------
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Every Nothing becomes the null literal, with no regard to the type it is compared with
        ' or assigned to.
        Return "null"
    End Function

End Class
