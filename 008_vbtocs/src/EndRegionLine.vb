''' <summary>
''' Closes a #Region block.
''' </summary>
Public NotInheritable Class EndRegionLine
    Inherits AggregateClosureLine

    '-------------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()
    End Sub
    '-------------------------------------------------------------------------------
    Public Sub New(ByVal ul As UndefinedLine)
        ' Passes the scanned UndefinedLine unchanged to the base constructor; this class keeps no
        ' state of its own.
        MyBase.New(ul)
    End Sub
    '-------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
            ' Pairs this closure with RegionLine, the #Region opener.
            Return GetType(RegionLine)
        End Get
    End Property
    '-------------------------------------------------------------------------------
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' Needs at least the two tokens #End and Region.
            If u.LogicalTokenCount < 2 Then Return False

            ' The count check above makes sure SecondLogicalToken exists before it is read. Order
            ' matters: "#End Region" matches, while "#End If" or a lone "#End" does not. Tokens
            ' after the second are not checked. The property is Shared, so it can test an
            ' UndefinedLine before any EndRegionLine is built.
            If u.FirstLogicalToken.IsPoundEndToken _
            AndAlso u.SecondLogicalToken.IsRegionToken _
            Then Return True Else : Return False
        End Get
    End Property
    '-------------------------------------------------------------------------------
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        ' Emits the C# region directive in place of #End Region.
        Return "#endregion"
    End Function
    '-------------------------------------------------------------------------------
End Class
