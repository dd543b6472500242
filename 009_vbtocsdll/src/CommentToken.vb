' Comment token whose value holds the text after the apostrophe: ToVB puts the apostrophe back and
' the target form prefixes //, so a value of " note" gives "' note" and "// note".
Option Strict On
Public NotInheritable Class CommentToken
    Inherits ValueToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Overrides Function IsCommentToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)
    End Sub

#Region "Converting to Target Language"
    Public Overrides ReadOnly Property ToVB() As String
        Get
            Return "'" + Value
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "//" + Value
    End Function
#End Region

End Class
