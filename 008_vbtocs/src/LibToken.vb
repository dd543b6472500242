''' <summary>
''' Keyword token for "Lib", identified by its IsLibToken test returning True and by its Keyword
''' text.
''' </summary>
Public NotInheritable Class LibToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Function IsLibToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Lib"
        End Get
    End Property
End Class
