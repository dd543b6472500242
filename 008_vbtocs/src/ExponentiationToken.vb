''' <summary>
''' The exponentiation operator. It reads as "^" in the source and is flagged by
''' IsExponentiationToken.
''' </summary>
Public NotInheritable Class ExponentiationToken : Inherits MathematicalOperatorToken
    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Function IsExponentiationToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "^"
        End Get
    End Property
    ''' <summary>
    ''' The output is "^^". This keeps it distinct from "^", which in C# means exclusive-or.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "^^"
    End Function
End Class
