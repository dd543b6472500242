'''NAMESPACE vbtocs

Public NotInheritable Class SingleToken
    Inherits KeywordToken
    '''constructor SingleToken()
    Public Sub New()
        MyBase.New()
    End Sub	

    ''' <summary>
    ''' Lets callers detect this keyword through the IsSingleToken check.
    ''' </summary>
    Public Overrides Function IsSingleToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            ' Keyword text for VB "Single". No ToTargetLanguage override appears in this class.
            Return "Single"
        End Get
    End Property



End Class
'''END NAMESPACE
