''' <summary>
''' Represents the CLng conversion keyword as a built-in function token that converts to
''' System.Convert.ToInt64. IsCLngToken returns True so other code can single it out.
''' </summary>
Public NotInheritable Class CLngToken
    Inherits BuiltInFunctionToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsCLngToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CLng"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        'Caught in HandleCLngAssignments in ValueToken.vb
        Return "System.Convert.ToInt64"
    End Function
End Class
