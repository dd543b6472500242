' Keyword token for Property, which PropertyLine.Match looks for when recognising a property
' declaration.
Option Strict On
Option Explicit On


Public NotInheritable Class PropertyToken
    Inherits KeywordToken

    Public Overrides Function IsPropertyToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Property"
        End Get
    End Property
End Class
