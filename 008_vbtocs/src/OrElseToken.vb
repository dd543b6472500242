''' <summary>
''' Logical token for OrElse. It identifies itself through IsOrElseToken, reports OrElse as its
''' source keyword, and converts to "||" whatever qualifier is passed.
''' </summary>
Public NotInheritable Class OrElseToken
    Inherits LogicalToken

#Region "New"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region " IsTokenToken Stuff "

    Public Overrides Function IsOrElseToken() As Boolean
        Return True
    End Function

#End Region

#Region " Keyword "

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "OrElse"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "||"
    End Function

#End Region

End Class
