''' <summary>
''' Comma separator token that converts to the text stored in OptionalParameters followed by a comma
''' and a space. With OptionalParameters at its default of "", the output is just ", "; a value of
''' "x" gives "x, ".
''' </summary>
Public NotInheritable Class CommaToken
    Inherits SpecialCharacterToken

    Public Sub New()
    End Sub

    Public Overrides Function IsCommaToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ","
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return OptionalParameters & ", "
    End Function

    Public Property OptionalParameters As String = ""


End Class
