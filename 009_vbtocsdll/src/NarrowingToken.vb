''' <summary>
''' Modifier for Narrowing conversion operators, emitted as C#'s "explicit", a conversion that must
''' be written as a cast.
''' </summary>
Public Class NarrowingToken
    Inherits ModifierToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Narrowing"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "explicit"
    End Function
End Class
