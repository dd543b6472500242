''' <summary>
''' Holds the tokens of an event reference, such as the target of an AddHandler. It renders them
''' with every "()" removed and resolves the event through the last logical token.
''' </summary>
Public NotInheritable Class EventNameTokenCollection : Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The qualifier is not passed to the base rendering. Removing "()" turns "Me.Changed()"
        ' into "Me.Changed".
        Dim returnString As String = MyBase.ToTargetLanguage()
        returnString = Replace(returnString, "()", "")
        ' Replace can return Nothing, so the result is set to an empty string to keep the return
        ' value non-null for callers.
        If IsNothing(returnString) Then returnString = ""
        Return returnString
    End Function

    ''' <summary>
    ''' Only the last logical token is used. If that token is not an identifier reference, or there
    ''' is no token, the result is Nothing.
    ''' </summary>
    Public Function Definition() As IIdentifierDefinition
        If IsNothing(LastLogicalToken) Then Return Nothing
        If LastLogicalToken.IsIdentifierReferenceToken() Then
            Return DirectCast(LastLogicalToken, IdentifierReferenceToken).Definition
        Else
            Return Nothing
        End If
    End Function

End Class
