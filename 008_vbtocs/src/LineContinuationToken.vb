''' <summary>
''' Special-character token for the "_" line-continuation mark. Its three-argument constructor
''' passes the logical line collection, the token's index in it and the attribute flag unchanged to
''' the base class.
''' </summary>
Public NotInheritable Class LineContinuationToken
    Inherits SpecialCharacterToken

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "_"
        End Get
    End Property
    Public Overrides Function IsLineContinuationToken() As Boolean
        Return True
    End Function
End Class
