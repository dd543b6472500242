''' <summary>
''' Closing line of a region, matched when the first token is the pound End token and the second is
''' Region, and written as the #endregion directive.
''' </summary>
Public NotInheritable Class EndRegionLine
    Inherits AggregateClosureLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(RegionLine)
        End Get
    End Property

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' A line with fewer than two tokens cannot hold both parts.
            If u.LogicalTokenCount < 2 Then Return False
            If u.FirstLogicalToken.IsPoundEndToken AndAlso u.SecondLogicalToken.IsRegionToken Then Return True
            Return False
        End Get
    End Property

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "#endregion"
    End Function

End Class
