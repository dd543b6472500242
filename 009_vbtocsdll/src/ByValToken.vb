''' <summary>
''' Keyword token for ByVal, identified through IsByValToken.
''' </summary>
Public NotInheritable Class ByValToken
    Inherits ByRefOrByValToken


    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "ByVal"
        End Get
    End Property
    Public Overrides Function IsByValToken() As Boolean
        Return True
    End Function

End Class
