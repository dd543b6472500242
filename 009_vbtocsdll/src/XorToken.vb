''' <summary>
''' Logical token for Xor, converted to C#'s ^ operator, which acts as logical XOR on bool operands
''' and bitwise XOR on integers, like VB's Xor.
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
