''' <summary>
''' Keyword token whose text is ExternalSource.
''' </summary>
Public NotInheritable Class ExternalSourceToken
    Inherits KeywordToken

    ''' <summary>
    ''' Overrides the inherited answer with True for this token.
    ''' </summary>
    Public Overloads Overrides Function IsExternalSourceToken() _
    As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            ' Fixed keyword text; since the class is NotInheritable, no subclass can change it.
            Return "ExternalSource"
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub
End Class
