''' <summary>
''' Keyword token for Step, identified through IsStepToken, with the keyword text "Step".
''' </summary>
Public NotInheritable Class StepToken
    Inherits KeywordToken

    Overrides Function IsStepToken() As Boolean
        Return True
    End Function


    Overrides ReadOnly Property Keyword() As String
        Get
            Return "Step"
        End Get
    End Property
End Class
