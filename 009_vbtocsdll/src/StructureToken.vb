''' <summary>
''' Keyword token for Structure; StructureLine uses its type to match and identify structure
''' declaration lines.
''' </summary>
Public NotInheritable Class StructureToken
    Inherits KeywordToken


    Overrides Function IsStructureToken() As Boolean
        Return True
    End Function

    Overrides ReadOnly Property Keyword() As String
        Get
            Return "Structure"
        End Get
    End Property

End Class
