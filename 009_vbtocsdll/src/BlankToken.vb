''' <summary>
''' Token with no content: Value reads as an empty string and assignments to it are discarded; it
''' identifies itself through IsBlankToken.
''' </summary>
Public NotInheritable Class BlankToken
    Inherits Token

    Public Sub New()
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
