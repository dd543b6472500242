''' <summary>
''' Token for the VbTab constant. It converts to a quoted "\t" escape, producing a string literal in
''' the target output.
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
        Return """\t"""
    End Function
End Class
