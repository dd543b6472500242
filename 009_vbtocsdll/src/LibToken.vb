''' <summary>
''' Keyword token for Lib; it answers True to IsLibToken and reports "Lib" as its keyword text for
''' matching and output.
''' </summary>
Public NotInheritable Class LibToken
    Inherits KeywordToken

#Region "    Properties             "

    Public Overrides Function IsLibToken() As Boolean
        Return True
    End Function

#End Region
#Region "    Core                   "

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Lib"
        End Get
    End Property

#End Region
End Class
