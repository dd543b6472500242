Public MustInherit Class ArrayToken
    Inherits SpecialCharacterToken
    Private m_ShouldConvert As Boolean = True

    Protected Sub New()
        MyBase.New()
    End Sub

    Public NotOverridable Overrides Function IsArrayToken() As Boolean
        Return True
    End Function


    ' Brackets used to access array elements are basically used to disambiguate expressions
    ' and should only be re-generated for languages that require them.  However, dimension
    ' statements require explicit brackets for several languages.  Thus, we need to distinguish
    ' between ones used in dimension statements and ones used for expressions.
    Public ReadOnly Property ShouldConvert() As Boolean
        Get
            Return m_ShouldConvert
        End Get
    End Property


    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub


    ''' <summary>
    ''' Sealed so every brace passes through the ShouldConvert check. When that check is False, the
    ''' token emits nothing at all.
    ''' </summary>
    Public NotOverridable Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If ShouldConvert Then
            Return MyBase.ToTargetLanguage
        Else
            Return ""
        End If
    End Function


End Class
