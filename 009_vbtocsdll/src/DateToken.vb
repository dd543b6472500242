' Literal token for VB date literals written between # signs. Match tests the hash delimiters,
' ToTargetLanguage emits a runtime DateTime.Parse call, and Definition reports System.DateTime as
' the token's type.
Option Strict Off
Option Explicit On 
Public NotInheritable Class DateToken
    Inherits LiteralToken

#Region " New methods "

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.new(t)
    End Sub

    Public Overrides Function IsDateToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)
    End Sub

#End Region

    Default Public ReadOnly Property Match(ByVal token As String) As Boolean
        Get
            ' Only the first and last characters are checked; the text between them is not
            ' validated, so even a lone # matches.
            If Left$(token, 1) = "#" AndAlso _
                Right$(token, 1) = "#" Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String
        ' Both hashes become double quotes, so #x# is emitted as DateTime.Parse("x") and the text
        ' is only parsed when the converted program runs.
        s = Replace(Value, "#", """")
        Return "DateTime.Parse(" & s & ")"
    End Function

    Public Overrides Function Definition() As IIdentifierDefinition
        Return ExternalType.InstanceFor(GetType(System.DateTime))
    End Function

End Class
