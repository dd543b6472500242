' Keyword token for "Overloads" that converts to the empty string, so the modifier leaves no text
' in the output.
Option Explicit On 

Public NotInheritable Class OverloadsToken
    Inherits KeywordToken

    Public Overrides Function IsOverloadsToken() As Boolean
        Return True
    End Function
    '-------- Keyword ----------------------------------------------------------
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Overloads"
        End Get
    End Property
    '-------- ToTargetLanguage ----------------------------------------------------------
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Returning "" rather than a word drops the modifier entirely, whatever qualifier is
        ' passed.
        Return ""
    End Function
End Class
