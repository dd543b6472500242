' Recognises VB numeric literals with a D type suffix and rewrites them with the target language's
' decimal suffix. Match decides whether a raw token string qualifies, ToTargetLanguage replaces
' the last character, and Definition reports System.Decimal as the literal's type.
Option Strict Off
Option Explicit On 
Public NotInheritable Class DecimalToken
    Inherits IntegerTypeToken

#Region " New methods "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.new(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Overrides Function IsDecimalToken() As Boolean
        Return True
    End Function

#End Region

    Default Public ReadOnly Property Match(ByVal token As String) As Boolean
        Get
            ' At least one digit plus the suffix is needed, so a bare D is rejected before any
            ' substring is taken.
            If token.Length < 2 Then Return False

            ' Needs a trailing D or d, a numeric remainder and no &H prefix, because hex text can
            ' end in D and still look numeric; 12.5D matches, &H1D does not.
            If Right$(token, 1).ToUpper = "D" AndAlso _
                IsNumeric(Left$(token, token.Length - 1)) AndAlso _
                Not (token.ToUpper Like "&H*") Then

                Return True
            End If

            Return False
        End Get
    End Property


    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Drops the one-character suffix and appends ModCSharp.TargetDecimalModifier, so 12.5D
        ' becomes 12.5 followed by that modifier.
        Return Left$(Value, Value.Length - 1) & ModCSharp.TargetDecimalModifier

    End Function

    Public Overrides Function Definition() As IIdentifierDefinition
        Return ExternalType.InstanceFor(GetType(Decimal))
    End Function
End Class
