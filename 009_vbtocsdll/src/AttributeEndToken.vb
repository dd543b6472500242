''' <summary>
''' Closing marker of an attribute block; its source keyword is &gt; &gt; and its Value is always
''' &gt;.
''' </summary>
Public NotInheritable Class AttributeEndToken
    Inherits SpecialCharacterToken


    Public Sub New()
    End Sub

    Public Overrides Function IsAttributeEndToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "> >"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If ModCSharp.TargetLanguage = TargetLanguageType.CSharp Then
            Return "]"
        Else
            Return " */"
        End If
    End Function


    ''' <summary>
    ''' The setter ignores assignments, so Value stays &gt; whatever is set.
    ''' </summary>
    Public Overrides Property Value() As String
        Get
            Return ">"
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
End Class
