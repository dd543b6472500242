''' <summary>
''' Keyword token for the Unicode charset modifier. It answers True to IsUnicodeToken and reports
''' "Unicode" as its keyword text.
''' </summary>
Public NotInheritable Class UnicodeToken : Inherits CharsetModifierToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsUnicodeToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Unicode"
        End Get
    End Property

End Class 'UnicodeToken
