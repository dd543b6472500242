''' <summary>
''' Sub line recognized as a Finalize override and written as a destructor header named after the
''' containing class. For example, Finalize in class Foo produces ~Foo() followed by an opening
''' brace.
''' </summary>
Public NotInheritable Class DestructorLine
	Inherits SubLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides Function IsDestructorLine() As Boolean
		Return True
	End Function

	Public Overloads Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			' Requires a normal Sub match, the name FINALIZE in any letter case, and both
			' Protected and Overrides somewhere on the line. If either modifier is missing, the
			' line is not a destructor.
			If SubLine.Match(u) Then
				Dim subNameToken As Token = u.Tokens.Token(u(GetType(SubToken)) + 1)
                If subNameToken.Value.ToUpper = "FINALIZE" AndAlso u.Tokens.AnyTokenIs(GetType(ProtectedToken)) AndAlso u.Tokens.AnyTokenIs(GetType(OverridesToken)) Then
                    Return True
                End If
            End If
            Return False
        End Get
    End Property

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim t As System.Text.StringBuilder = New System.Text.StringBuilder
        ' The output of StaticVariablesToTargetLanguage comes ahead of the destructor header.
        t.Append(StaticVariablesToTargetLanguage)
        Dim argumentsString As String = ""
        If Not IsNothing(Me.Arguments) Then argumentsString = Me.Arguments.ToTargetLanguage()
        Dim containingClass As ClassLine = ContainingClassLine
        ' Without a containing class the whole result is empty, including any static-variable
        ' output already appended.
        If Not IsNothing(containingClass) Then
            t.Append("~" & containingClass.Name.ToTargetLanguage() & "(" & argumentsString & ")" & vbNewLine & "{")
            Return t.toString
        Else
            Return ""
        End If
    End Function

End Class
