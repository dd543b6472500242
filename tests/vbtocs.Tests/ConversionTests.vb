' Tests of the rules a conversion rests on, through the library's own script job
' (New VBScriptProject(lines).DoConversion(), then ConvertedText()): statements and their C#, and
' the compile-and-fix loop mending what the first compile rejects.
Imports vbtocsdll

<Collection("Database")>
Public Class ConversionTests
	Implements IDisposable

	Private ReadOnly m_Db As New DatabaseFixture

	Public Sub Dispose() Implements IDisposable.Dispose
		m_Db.Dispose()
	End Sub

	Private Shared Function Convert(ByVal ParamArray lines() As String) As VBScriptProject
		ModMain.DetermineIfTrialVersion()
		Dim p As New VBScriptProject(lines)
		p.DoConversion()
		Return p
	End Function

	<Fact>
	Public Sub Statements_BecomeTheirCSharp()
		Dim p As VBScriptProject = Convert( _
			"Public Class Shop", _
			"    Private m_Count As Integer = 2", _
			"    Public Function Price(ByVal kind As String, ByVal n As Integer) As Double", _
			"        Dim total As Double = 0", _
			"        Dim i As Integer", _
			"        For i = 1 To n", _
			"            total = total + 1.5", _
			"        Next", _
			"        If kind = ""big"" Then", _
			"            total = total * 2", _
			"        ElseIf kind = ""small"" Then", _
			"            total = total / 2", _
			"        End If", _
			"        Select Case n", _
			"            Case 0", _
			"                Return 0", _
			"        End Select", _
			"        Return total + Len(kind) + m_Count", _
			"    End Function", _
			"End Class")
		Dim cs As String = p.ConvertedText()
		Assert.Contains("private int m_Count = 2;", cs)
		Assert.Contains("public double Price(string kind, int n)", cs)
		Assert.Contains("for (i = 1; i <= n; i++)", cs)
		Assert.Contains("if (kind == ""big"")", cs)
		Assert.Contains("else if (kind == ""small"")", cs)
		Assert.Contains("switch (n)", cs)
		Assert.Contains("case 0:", cs)
		Assert.Contains("return total + kind.Length + m_Count;", cs)
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' The first compile rejects a function that can end without a value and a Double stored in an
	' Integer; the fixes add the return and the cast, and the second compile passes.
	<Fact>
	Public Sub CompileAndFix_AddsTheMissingReturnAndTheCast()
		Dim p As VBScriptProject = Convert( _
			"Public Class Checker", _
			"    Public Function Sign(ByVal x As Integer) As Integer", _
			"        If x > 0 Then", _
			"            Return 1", _
			"        End If", _
			"    End Function", _
			"    Public Function Half(ByVal x As Double) As Integer", _
			"        Dim i As Integer", _
			"        i = x / 2", _
			"        Return i", _
			"    End Function", _
			"End Class")
		Dim cs As String = p.ConvertedText()
		Assert.Contains("return 0;", cs)
		Assert.Contains("(int) x / 2", cs)
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
		Assert.Equal(2, p.Compiler.PassNbr)
	End Sub

	' A Return ends its Case branch only: the next Case (plain, Is, To or Else) is live.
	<Fact>
	Public Sub SelectCase_BranchesAfterAReturnStayLive()
		Dim cs As String = Convert( _
			"Public Class A", _
			"    Public Function F(ByVal n As Integer) As String", _
			"        Select Case n", _
			"            Case 1", _
			"                Return ""one""", _
			"            Case 2, 3", _
			"                Return ""few""", _
			"            Case Else", _
			"                Return ""many""", _
			"        End Select", _
			"    End Function", _
			"    Public Function G(ByVal n As Integer) As String", _
			"        Select Case n", _
			"            Case Is < 0", _
			"                Return ""neg""", _
			"            Case 0 To 20", _
			"                Return ""small""", _
			"            Case Else", _
			"                Return ""big""", _
			"        End Select", _
			"    End Function", _
			"End Class").ConvertedText()
		Assert.DoesNotContain("//", cs)
		Assert.Contains("case 3:", cs)
		Assert.Contains("return ""many"";", cs)
		Assert.Contains("if (n >= 0 & n <= 20)", cs)
		Assert.Contains("return ""big"";", cs)
	End Sub

	' C# cannot switch on a Double: the fixes wrap the switch expression, then the left operand of
	' the case moved into an if, though mcs points at the switch keyword and at ToString.
	<Fact>
	Public Sub SelectOnADouble_SwitchesOnItsString()
		Dim cs As String = Convert( _
			"Public Class C", _
			"    Private m_C As Double", _
			"    Public Sub SetC(ByVal c As Double)", _
			"        m_C = c", _
			"    End Sub", _
			"    Public Function H() As String", _
			"        Select Case m_C", _
			"            Case 1", _
			"                Return ""one""", _
			"            Case Else", _
			"                Return ""other""", _
			"        End Select", _
			"    End Function", _
			"End Class").ConvertedText()
		Assert.Contains("switch (System.Convert.ToString(m_C))", cs)
		Assert.Contains("if (System.Convert.ToInt32(System.Convert.ToString(m_C)) == 1)", cs)
	End Sub

	' A label ends the dead region after a Return: its lines stay live and the braces balance.
	<Fact>
	Public Sub LabelAfterAReturn_StaysLive()
		Dim cs As String = Convert( _
			"Public Class Account", _
			"    Private m_Balance As Decimal", _
			"    Public Function Deposit(ByVal amount As Decimal) As Decimal", _
			"        On Error GoTo Failed", _
			"        m_Balance = m_Balance + amount", _
			"        Return m_Balance", _
			"    Failed:", _
			"        MsgBox(""Deposit failed: "" & Err.Description)", _
			"        Return m_Balance", _
			"    End Function", _
			"End Class").ConvertedText()
		Assert.DoesNotContain("//", cs)
		Assert.DoesNotContain("@", cs)
		Assert.Contains("Failed:", cs)
	End Sub

End Class
