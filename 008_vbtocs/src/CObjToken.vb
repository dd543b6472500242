''' <summary>
''' Represents the CObj keyword as a built-in function token whose target-language text is an empty
''' string. IsCObjToken returns True so other code can recognize and handle it.
''' </summary>
Public NotInheritable Class CObjToken
    Inherits BuiltInFunctionToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsCObjToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CObj"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        'We catch this during handling assignments.
        Return ""
    End Function
End Class
