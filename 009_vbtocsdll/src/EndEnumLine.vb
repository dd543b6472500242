''' <summary>
''' Closing line of an Enum block, matched when End is followed by Enum. Its conversion resets the
''' shared EnumMemberLine.Value to -1 before returning the base closing text.
''' </summary>
Public NotInheritable Class EndEnumLine
    Inherits AggregateClosureLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(EnumLine)
        End Get
    End Property

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 2 Then Return False
            If u.FirstLogicalToken.IsEndToken AndAlso u.SecondLogicalToken.IsEnumToken Then Return True
            Return False
        End Get
    End Property

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        EnumMemberLine.Value = -1
        Return MyBase.ToTargetLanguage(qualifier)
    End Function

End Class
