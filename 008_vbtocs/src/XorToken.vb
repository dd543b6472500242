''' <summary>
''' Logical token for Xor. It converts to the "^" operator in the target output.
''' </summary>
Public NotInheritable Class XorToken
    Inherits LogicalToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsXorToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Xor"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "^"
    End Function
End Class
