''' <summary>
''' Keyword token for ByRef, identified through IsByRefToken.
''' </summary>
Public NotInheritable Class ByRefToken
    Inherits ByRefOrByValToken


    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "ByRef"
        End Get
    End Property
    Public Overrides Function IsByRefToken() As Boolean
        Return True
    End Function


End Class
