Option Explicit On 

''' <summary>
''' Sealed keyword token with no state of its own; it only overrides members declared on
''' KeywordToken.
''' </summary>
Public NotInheritable Class OnToken
    Inherits KeywordToken
    '-------- Identification properties ----------------------------------------
    Public Overrides Function IsOnToken() As Boolean
        Return True
    End Function
    '-------- Keyword ----------------------------------------------------------
    Public Overrides ReadOnly Property Keyword() As String
        Get
            ' The keyword text is the constant "On".
            Return "On"
        End Get
    End Property
End Class
