''' <summary>
''' Closes a Property block and decides whether that closing line is emitted at all, following the
''' property it closes.
''' </summary>
Public NotInheritable Class EndPropertyLine
    Inherits EndRoutineLine

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    '-------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
            Return GetType(PropertyLine)
        End Get
    End Property
	'-------------------------------------------------------------------------------
	Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
		Get
            ' J# output never gets this line. Without a known starting line it is emitted;
            ' otherwise it is emitted exactly when the PropertyLine itself is, so the braces stay
            ' paired.
            If TargetLanguage = TargetLanguageType.JSharp Then _
			Return False
			If IsNothing(Me.StartingLine) Then _
			Return True
			If CType(Me.StartingLine, PropertyLine).ShouldConvertToTargetLanguage _
			Then Return True Else : Return False
		End Get
	End Property
	'-------------------------------------------------------------------------------
End Class
