''' <summary>
''' Keyword token for Event.
''' </summary>
Public NotInheritable Class EventToken : Inherits KeywordToken
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Overrides the base type test so callers can recognize this token as Event without casting.
    ''' </summary>
    Public Overrides Function IsEventToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            ' Keyword text returned exactly as written in Visual Basic source.
            Return "Event"
        End Get
    End Property
End Class
