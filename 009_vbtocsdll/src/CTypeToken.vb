Option Strict Off
Option Explicit On 
''' <summary>
''' Keyword token for CType. TypeConversionStatement.Match sets its Statement when the whole call
''' parses.
''' </summary>
Public NotInheritable Class CTypeToken
    Inherits TypeConversionToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsCTypeToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CType"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        'Conversion to the target language is handled by the statement, not the operator
        Return ""
    End Function

End Class
