''' <summary>
''' Represents the VB Shared modifier, which reports itself as shared and emits the keyword static
''' when translated.
''' </summary>
Public NotInheritable Class SharedToken
    Inherits ModifierToken

    Public Overrides Function IsSharedToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Shared"
        End Get
    End Property

    ''' <summary>
    ''' Shared members map to C# static members.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The qualifier argument is ignored, so every call returns the same keyword.
        Return "static"
    End Function
End Class
