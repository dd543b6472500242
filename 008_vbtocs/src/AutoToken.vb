' Auto charset modifier keyword token. It identifies itself through IsAutoToken and supplies the
' keyword text Auto, keeping the inherited conversion.
Option Strict Off
Option Explicit On 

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
