''' <summary>
''' An empty token collection type that adds nothing to TokenCollection.
''' </summary>
Public NotInheritable Class ConditionalLogicalTokenCollection
    Inherits TokenCollection

#Region "Constructors"

    Public Sub New()

    End Sub

#End Region


End Class
