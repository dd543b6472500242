''' <summary>
''' Represents the Goto keyword: Keyword returns the source spelling "Goto", and ToTargetLanguage
''' always returns "goto" whatever qualifier is passed. IsGotoToken answers True, so code that tests
''' tokens can recognise it.
''' </summary>
Public NotInheritable Class GotoToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsGotoToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Goto"
        End Get
    End Property

    ''' <summary>
    ''' The target keyword is lowercase goto.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "goto"
    End Function
End Class
