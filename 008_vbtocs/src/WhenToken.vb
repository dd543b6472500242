''' <summary>
''' Keyword token for When, identified through IsWhenToken. It defines no target conversion of its
''' own.
''' </summary>
Public NotInheritable Class WhenToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsWhenToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "When"
        End Get
    End Property
End Class
