''' <summary>
''' Abstract keyword-token base for variable-type keywords. IsVBVariableTypeToken returns true, and
''' its default Keyword is "Overloads" unless a subclass overrides it.
''' </summary>
Public MustInherit Class VBVariableTypeToken
    Inherits KeywordToken

    Protected Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsVBVariableTypeToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Overloads"
        End Get
    End Property

End Class
