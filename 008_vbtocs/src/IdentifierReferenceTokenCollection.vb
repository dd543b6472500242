''' <summary>
''' Stores tokens in the inherited Contents map, each keyed by itself, so adding an equal token
''' replaces the entry rather than duplicating it; the collection overload merges another collection
''' through the single-token Add.
''' </summary>
Public Class IdentifierReferenceTokenCollection
    Inherits VBConverterIndexedObjectCollection

#Region " Constructors "
    Sub New()
    End Sub
#End Region

#Region " Methods "
    Overloads Sub Add(ByVal t As Token)

        ' Checking first avoids the duplicate-key failure a plain Add could raise.
        If Me.Contents.ContainsKey(t) Then
            Me.Contents.Item(t) = t
        Else
            Me.Contents.Add(t, t)
        End If
    End Sub

    Overloads Sub Add(ByVal c As IdentifierReferenceTokenCollection)

        Dim t As Token

        For Each t In c.Contents.Values
            Me.Add(t)
        Next
    End Sub
#End Region

End Class
