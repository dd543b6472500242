' Keyword token for "Off", recognised by IsOffToken. With no ToTargetLanguage override of its own,
' its conversion is left to KeywordToken.
Option Explicit On 

Public NotInheritable Class OffToken
    Inherits KeywordToken
    '-------- Identification properties ----------------------------------------
    Public Overrides Function IsOffToken() As Boolean
        Return True
    End Function
    '-------- Keyword ----------------------------------------------------------
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Off"
        End Get
    End Property

End Class
