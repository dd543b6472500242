''' <summary>
''' Modifier for Widening conversion operators, emitted as C#'s "implicit", a conversion that needs
''' no cast.
''' </summary>
Public Class WideningToken
    Inherits ModifierToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Widening"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "implicit"
    End Function
End Class
