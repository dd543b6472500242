''' <summary>
''' Keyword token for "Like", identified by its IsLikeToken test and its Keyword text.
''' </summary>
Public NotInheritable Class LikeToken
    Inherits KeywordToken
    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Function IsLikeToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Like"
        End Get
    End Property
    ''' <summary>
    ''' In converted output the Like keyword is written as a comma, not as an operator.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ","
    End Function
End Class
