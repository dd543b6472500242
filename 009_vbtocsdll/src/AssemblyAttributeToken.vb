Public NotInheritable Class AssemblyAttributeToken
    Inherits KeywordToken

    ''' <summary>
    ''' Creates a new AssemblyAttributeToken object with a value of Nothing.
    ''' </summary>
    '''
    Public Sub New()
        MyBase.New()
    End Sub


    Public Overrides Function IsAssemblyAttributeToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Assembly:"
        End Get
    End Property

    ''' <summary>
    ''' C# needs the attribute target in lower case. The qualifier is ignored.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "assembly:"
    End Function
End Class
