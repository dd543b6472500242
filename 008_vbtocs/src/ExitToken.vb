''' <summary>
''' The keyword token for "Exit". It answers True to IsExitToken so that lines starting with it can
''' be classified.
''' </summary>
Public NotInheritable Class ExitToken : Inherits KeywordToken
    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Function IsExitToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Exit"
        End Get
    End Property
End Class
