''' <summary>
''' Keyword token for Assembly, which reports itself as an assembly token through IsAssemblyToken.
''' </summary>
Public NotInheritable Class AssemblyToken
    Inherits KeywordToken


    Public Sub New()
        MyBase.New()
    End Sub


    Public Overrides Function IsAssemblyToken() As Boolean
        Return True
    End Function


    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Assembly"
        End Get
    End Property
End Class
