''' <summary>
''' The keyword token for VB "MyClass". It overrides no conversion, so its output comes from the
''' KeywordToken base.
''' </summary>
Public NotInheritable Class MyClassToken
    Inherits KeywordToken

    Public Overrides Function IsMyClassToken() As Boolean
        Return True
    End Function

#Region "Conversion Methods"

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "MyClass"
        End Get
    End Property

#End Region

End Class
