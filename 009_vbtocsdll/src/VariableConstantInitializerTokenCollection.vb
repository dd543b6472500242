''' <summary>
''' Holds the initializer tokens that follow "=" in a declaration. In target-language output, a set
''' LiteralValue takes precedence. A lone token that refers to a constant is replaced by that
''' constant's own initializer output. Otherwise the base output is used, with a bare "new X" given
''' empty parentheses.
''' </summary>
Public MustInherit Class VariableConstantInitializerTokenCollection : Inherits StatementTokenCollection

	Protected Sub New()
		MyBase.New()
	End Sub

	Protected Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
		MyBase.New(tokenCollection, startIndex, endIndex)
	End Sub

	Public Overrides Function IsVariableConstantInitializerTokenCollection() As Boolean
		Return True
	End Function

	Private m_LiteralValue As String

	Public Property LiteralValue() As String
		Get
			Return m_LiteralValue
		End Get
		Set(ByVal Value As String)
			m_LiteralValue = Value
		End Set
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

		If LiteralValue Is Nothing Then

			Dim s As String = ""

			If ContentsCount = 1 Then
				' Fails, and falls through to the normal output, when the single token's
				' Definition is Nothing or is not a ConstantNameToken.
				Try
					s = CType(Contents(0).Definition, ConstantNameToken).Definition.Value.ToTargetLanguage()
					Return s
				Catch
					' nothing required to recover here
				End Try
			End If

			s = MyBase.ToTargetLanguage

			' Only output that splits on spaces into exactly "new" and one word is changed. "new
			' Foo" becomes "new Foo()", while "new Foo(1)" already ends with ")" and is left as
			' is.
			Dim parts() As String = s.Split(" "c)

			If parts.Length = 2 AndAlso _
					parts(0) = "new" AndAlso _
					Not parts(1) Like "*)" Then
				s = "new " & parts(1) & "()"
			End If

			Return s

		Else
			Return LiteralValue
		End If

	End Function

End Class
