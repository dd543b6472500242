''' <summary>
''' Keyword token for IsTrue that converts to the literal "true"; unlike most keyword tokens here,
''' it has no IsXxxToken override.
''' </summary>
Public Class IsTrueToken
    Inherits KeywordToken

    'IsTrue
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "IsTrue"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "true"
    End Function
End Class
