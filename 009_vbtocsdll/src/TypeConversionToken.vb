''' <summary>
''' Abstract base for conversion-function tokens that flags itself as a type-conversion token and
''' exposes an assignable TypeConversionStatement; reading it while unset also runs a new
''' statement's Match from this token's position in its line.
''' </summary>
Public MustInherit Class TypeConversionToken
    Inherits BuiltInFunctionToken

    Private m_Statement As TypeConversionStatement

    Public Sub New()
    End Sub

    Overrides Function IsTypeConversionToken() As Boolean
        Return True
    End Function

    Public Property Statement() As TypeConversionStatement
        Get
            If m_Statement Is Nothing Then
                Dim conversionStatement As New TypeConversionStatement
                conversionStatement.Match(LogicalLine.Tokens, LogicalLineIndex)
            End If
            Return m_Statement
        End Get
        Set(ByVal Value As TypeConversionStatement)
            m_Statement = Value
        End Set
    End Property

End Class
