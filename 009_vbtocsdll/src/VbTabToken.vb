''' <summary>
''' Token for the VbTab constant, converted to a C# tab escape sequence.
''' </summary>
Public NotInheritable Class VbTabToken
    Inherits VbConstantToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsVbTabToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "VbTab"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The doubled quotes make the output a quoted literal: backslash-t inside double quotes.
        Return """\t"""
    End Function

End Class
