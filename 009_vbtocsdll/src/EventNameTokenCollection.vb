''' <summary>
''' Token range that names an event in handler lines; its text output drops empty parentheses, and
''' Definition resolves the event through its last token.
''' </summary>
Public NotInheritable Class EventNameTokenCollection
Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String = MyBase.ToTargetLanguage("")
        ' Every () in the converted text is removed, so a trailing () after the event name does
        ' not reach the output.
        s = Replace(s, "()", "")
        If IsNothing(s) Then s = ""
        Return s
    End Function

    Public Function Definition() As IIdentifierDefinition
        ' Only the last token counts, so for a dotted name such as obj.Changed, Changed decides
        ' the definition; anything other than an identifier reference gives Nothing.
        If IsNothing(LastLogicalToken) Then Return Nothing
        If LastLogicalToken.IsIdentifierReferenceToken Then
            Dim ird As IdentifierReferenceToken = CType(LastLogicalToken, IdentifierReferenceToken)
            Return ird.Definition
        End If
        Return Nothing
    End Function

End Class
