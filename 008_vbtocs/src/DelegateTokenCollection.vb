''' <summary>
''' Token collection whose output drops a leading AddressOf. When the first token is AddressOf and a
''' second token exists, only that second token is translated; otherwise the base translation is
''' used. A non-empty qualifier is then prefixed with a dot, so qualifier x and second token Foo
''' give x. followed by Foo's translation.
''' </summary>
Public NotInheritable Class DelegateTokenCollection
    Inherits TokenCollection
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String
        s = ""
        If Me.FirstToken.IsAddressOfToken() Then
            Dim t As Token
            t = Me.SecondToken
            If t Is Nothing Then
                s = MyBase.ToTargetLanguage()
            Else
                s = t.ToTargetLanguage()
            End If
        Else
            s = MyBase.ToTargetLanguage()
        End If
        If qualifier <> "" Then s = qualifier & "." & s
        Return s
    End Function
End Class
