''' <summary>
''' Keyword token for the Auto charset modifier, identified through IsAutoToken.
''' </summary>
Public NotInheritable Class AutoToken
    Inherits CharsetModifierToken


    Public Overrides Function IsAutoToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Auto"
        End Get
    End Property

End Class
