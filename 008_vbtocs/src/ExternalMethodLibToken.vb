''' <summary>
''' Holds the library name that Parse reads from the token after Lib, written into the import
''' attribute by ToTargetLanguage; the constructors forward to the base, and
''' IsExternalMethodLibToken answers True.
''' </summary>
Public NotInheritable Class ExternalMethodLibToken
    Inherits ExternalMethodClauseToken
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)
    End Sub

    Public Overrides Function IsExternalMethodLibToken() As Boolean
        Return True
    End Function
End Class
