''' <summary>
''' Modifier token for WriteOnly. It emits "writeonly" only on a variable declaration line and an
''' empty string on any other line.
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
        If LogicalLine.IsVariableDeclarationLine Then
            Return "writeonly"
        Else
            Return ""
        End If
    End Function
End Class
