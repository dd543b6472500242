''' <summary>
''' Modifier token for WriteOnly, whose output depends on the line that holds it.
''' </summary>
Public NotInheritable Class WriteOnlyToken
    Inherits ModifierToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsWriteOnlyToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "WriteOnly"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Only on a variable declaration line is "writeonly" emitted; on any other line the
        ' modifier is dropped.
        If Me.LogicalLine.IsVariableDeclarationLine Then
            Return "writeonly"
        Else
            Return ""
        End If
    End Function

End Class
