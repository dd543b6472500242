''' <summary>
''' Token range converted where a delegate value is written. A leading AddressOf is dropped so that
''' only the following token is converted, and a non-empty qualifier is joined in front with a dot.
''' </summary>
Public NotInheritable Class DelegateTokenCollection
    Inherits TokenCollection

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
		MyBase.New(tokenCollection, startIndex, endIndex)
	End Sub

	Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim result As String = ""
        ' A lone AddressOf with no second token falls back to converting the whole range.
        If FirstToken.IsAddressOfToken Then
            Dim t As Token = SecondToken
            If t Is Nothing Then
                result = MyBase.ToTargetLanguage()
            Else
                result = t.ToTargetLanguage()
            End If
        Else
            result = MyBase.ToTargetLanguage
        End If
        If qualifier <> "" Then
            result = qualifier & "." & result
        End If
        Return result
	End Function

End Class
