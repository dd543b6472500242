' Placeholder token with no text. Value always reads as an empty string and assignments to it are
' ignored, while both constructors forward to Token.
Option Strict Off
Option Explicit On 

Public NotInheritable Class BlankToken
    Inherits Token
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub

    Public Overrides Function IsBlankToken() As Boolean
        Return True
    End Function

    Public Overrides Property Value() As String
        Get
            Return ""
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

End Class
