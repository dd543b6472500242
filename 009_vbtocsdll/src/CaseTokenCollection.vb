''' <summary>
''' Token range for a case test that renders the three-token form Is = x as just x, e.g. Is = 5
''' becomes 5; any other list renders through the base collection unchanged.
''' </summary>
Public NotInheritable Class CaseTokenCollection
    Inherits TokenCollection
    Public Sub New()
        'do nothing
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If ContentsCount = 3 Then
            If FirstToken.IsIsToken AndAlso SecondToken.IsEqualsToken Then
                Return ThirdToken.ToTargetLanguage
            End If
        End If
        Return MyBase.ToTargetLanguage
    End Function
End Class
