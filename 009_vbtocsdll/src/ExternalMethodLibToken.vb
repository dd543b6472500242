''' <summary>
''' A string token holding the library name given after Lib in a Declare statement.
''' ExternalMethodLine.Parse builds it from the token after the Lib keyword, and ToTargetLanguage
''' writes it right after the DllImport prefix.
''' </summary>
Public NotInheritable Class ExternalMethodLibToken
    Inherits ExternalMethodClauseToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.new(t)
    End Sub

    Public Sub New( _
    ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
    ByVal logicalLineIndex As Integer, _
    ByVal value As String, ByVal isInAttribute As Boolean)
        MyBase.new(logicalLineTokenCollection, logicalLineIndex, _
        value, isInAttribute)
    End Sub


    Public Overrides Function IsExternalMethodLibToken() As Boolean
        Return True
    End Function

End Class
