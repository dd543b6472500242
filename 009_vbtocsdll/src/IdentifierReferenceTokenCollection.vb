''' <summary>
''' Collects tokens keyed by the token object itself, so re-adding a token overwrites its entry
''' instead of duplicating it; a whole collection is merged one token at a time.
''' </summary>
Public Class IdentifierReferenceTokenCollection

    Inherits VBConverterIndexedObjectCollection

    'Designed to contain Tokens for a particular line

    Public Sub Add(ByVal t As Token)

        If Contents.ContainsKey(t) Then Contents.Item(t) = t Else Contents.Add(t, t)

    End Sub

    Public Sub Add(ByVal c As IdentifierReferenceTokenCollection)

        Dim t As Token

        For Each t In c.Contents.Values

            Add(t)

        Next

    End Sub
End Class
