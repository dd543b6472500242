''' <summary>
''' Literal token for numbers with a D suffix; it is translated by replacing the suffix with the
''' target language's decimal modifier and is typed as Decimal.
''' </summary>
Public NotInheritable Class DecimalToken
    Inherits IntegerTypeToken

    Sub New()
        MyBase.new()
    End Sub
    Sub New(ByVal t As Token)
        MyBase.new(t)
    End Sub
    Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, _
    ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.new(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub
    Public Overrides Function IsDecimalToken() As Boolean
        Return True
    End Function
    Default ReadOnly Overloads Property Match(ByVal token As String) As Boolean
        Get
            ' A match needs at least one character before the suffix, so a lone D is rejected.
            If token.Length < 2 Then Return False
            ' The text before the D must be numeric, so 12.5D passes; hex text such as &H1D also
            ' ends in D and is ruled out explicitly.
            If Right(token, 1).ToUpper = "D" Then _
            If IsNumeric(Left(token, token.Length - 1)) Then _
            If Not (token.ToUpper Like "&H*") Then _
            Return True
            Return False
        End Get
    End Property

    Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Drops the last character, the suffix: 12.5D becomes 12.5 followed by
        ' TargetDecimalModifier.
        Return Left(Value, Value.Length - 1) & TargetDecimalModifier
    End Function
    Overrides Function Definition() As IIdentifierDefinition
        Return ExternalType.InstanceFor(GetType(Decimal))
    End Function

End Class
