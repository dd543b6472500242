''' <summary>
''' Keyword token for Function. FunctionLine.Match looks for it anywhere on a line.
''' </summary>
Public NotInheritable Class FunctionToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsFunctionToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Function"
        End Get
    End Property
End Class
