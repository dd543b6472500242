''' <summary>
''' Special-character token for ":", the VB statement separator; its IsLineSplitToken test returns
''' True. The three-argument constructor passes its arguments straight to the base class.
''' </summary>
Public NotInheritable Class LineSplitToken
    Inherits SpecialCharacterToken

    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Function IsLineSplitToken() As Boolean
        Return True
    End Function
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ":"
        End Get
    End Property
End Class
