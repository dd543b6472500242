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

	' A member after a call, as in G().ToString(), is written after the call's text.
	<Fact>
	Public Sub MemberAfterACall_KeepsItsName()
		Dim p As VBScriptProject = Convert( _
			"Public Class Calc", _
			"    Public Function G() As Double", _
			"        Return 2.5", _
			"    End Function", _
			"    Public Function Show(ByVal r As Calc) As String", _
			"        Dim c As String = G().ToString()", _
			"        Return c & ""c"" & r.G().ToString()", _
			"    End Function", _
			"End Class")
		Dim cs As String = p.ConvertedText()
		Assert.Contains("string c = G().ToString();", cs)
		Assert.Contains("return c + ""c"" + r.G().ToString();", cs)
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' New with no argument list ending a line, as With New T or Throw New T, gets "()".
	<Fact>
	Public Sub NewEndingALine_GetsParentheses()
		Dim p As VBScriptProject = Convert( _
			"Public Class Maker", _
			"    Public Function Build(ByVal a As String) As String", _
			"        If a = """" Then Throw New System.Exception", _
			"        With New System.Text.StringBuilder", _
			"            .Append(a)", _
			"            Return .ToString()", _
			"        End With", _
			"    End Function", _
			"End Class")
		Dim cs As String = p.ConvertedText()
		Assert.Contains("System.Text.StringBuilder with_1 = new System.Text.StringBuilder();", cs)
		Assert.Contains("throw (new System.Exception());", cs)
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' Mono's mcs reports CS1620 as "Argument `#1' is missing `ref' modifier" at ToInt32, then CS1503 in
	' its own words; read in csc's words and at the argument's start, the fixes pass a temporary by ref.
	<Fact>
	Public Sub CompileAndFix_PassesAConvertedArgumentByRefThroughATemporary()
		Dim p As VBScriptProject = Convert( _
			"Public Class Counter", _
			"    Public Sub Bump(ByRef n As Integer)", _
			"        n = n + 1", _
			"    End Sub", _
			"    Public Function UseBump() As Long", _
			"        Dim big As Long = 5", _
			"        Bump(big)", _
			"        Return big", _
			"    End Function", _
			"End Class")
		Dim cs As String = p.ConvertedText()
		Assert.Contains("object temp_object = System.Convert.ToInt32(big);", cs)
		Assert.Contains("Bump(ref temp_int);", cs)
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' CS0165 reconverts a declaration that spans two target lines: its new two lines replace
	' both old ones, so the old "int b = 2;" does not stay behind (then as "b = 2;").
	<Fact>
	Public Sub CompileAndFix_ReconvertsATwoLineDeclarationWhole()
		Dim p As VBScriptProject = Convert( _
			"Public Class Pair", _
			"    Public Function Sum() As Integer", _
			"        Dim a As Integer, b As Integer = 2", _
			"        Return a + b", _
			"    End Function", _
			"End Class")
		Dim cs As String = p.ConvertedText()
		Assert.Contains("int a = 0;", cs)
		Assert.Single(System.Text.RegularExpressions.Regex.Matches(cs, "b = 2;"))
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' CS0252 (a warning taken as an error) and CS0023, which mcs words otherwise than csc.
	<Fact>
	Public Sub CompileAndFix_ReadsMcsTextsInCscWords()
		Dim p As VBScriptProject = Convert( _
			"Public Class Words", _
			"    Private m_Text As String = ""12""", _
			"    Public Function Same(ByVal o As Object, ByVal s As String) As Boolean", _
			"        If o Is s Then Return True", _
			"        Return Not m_Text.Length", _
			"    End Function", _
			"End Class")
		Dim cs As String = p.ConvertedText()
		Assert.Contains("if ((string) o == s)", cs)
		Assert.Contains("~ m_Text.Length", cs)
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' mcs places CS0266 and CS0176 at a member access's last name; csc at its start.
	<Fact>
	Public Sub CompileAndFix_FixesAMemberAccessFromItsStart()
		Dim p As VBScriptProject = Convert( _
			"Public Class Members", _
			"    Private m_Long As Long = 3", _
			"    Private m_Text As String = ""{0}""", _
			"    Public Function Narrow() As Integer", _
			"        Dim i As Integer = Me.m_Long", _
			"        Return i", _
			"    End Function", _
			"    Public Function Shown() As String", _
			"        Return m_Text.Format(m_Text, 1)", _
			"    End Function", _
			"End Class")
		Dim cs As String = p.ConvertedText()
		Assert.Contains("(int) this.m_Long;", cs)
		Assert.Contains("return string.Format(m_Text, 1);", cs)
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' mcs places CS0030 and CS0221 at the cast's operand; the fixes read them at the cast.
	<Fact>
	Public Sub CompileAndFix_FixesACastFromTheCast()
		Dim p As VBScriptProject = Convert( _
			"Public Class Casts", _
			"    Public Function Chars(ByVal s As String) As Char()", _
			"        Return CType(s, Char())", _
			"    End Function", _
			"    Public Function Low() As Short", _
			"        Return CType(&HFFFFS, Short)", _
			"    End Function", _
			"End Class")
		Dim cs As String = p.ConvertedText()
		Assert.Contains("return (s.ToCharArray ());", cs)
		Assert.Contains("return ( unchecked((short) (0xFFFF)));", cs)
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' mcs places CS0662 at the attribute's name; the fix reads the "[" before it.
	<Fact>
	Public Sub CompileAndFix_FixesAnAttributeFromItsBracket()
		Dim p As VBScriptProject = Convert( _
			"Imports System.Runtime.InteropServices", _
			"Public Class Filler", _
			"    Public Sub Fill(<Out()> ByRef a As Integer)", _
			"        a = 1", _
			"    End Sub", _
			"End Class")
		Assert.Contains("Fill([ In, Out() ]ref int a)", p.ConvertedText())
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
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

	' Two strings ordered with < or >= are compared as strings, not converted to int.
	<Fact>
	Public Sub StringsOrdered_CompareAsStrings()
		Dim p As VBScriptProject = Convert( _
			"Public Class Names", _
			"    Public Function Before(ByVal a As String, ByVal b As String) As Boolean", _
			"        If a < b Then Return True", _
			"        Return a >= b", _
			"    End Function", _
			"End Class")
		Dim cs As String = p.ConvertedText()
		Assert.Contains("string.Compare(a ,  b) < 0", cs)
		Assert.Contains("string.Compare(a ,  b) >= 0", cs)
		Assert.DoesNotContain("ToInt32", cs)
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' A delegate's array return type stays an array, with or without an argument list.
	<Fact>
	Public Sub DelegateReturningAnArray_ReturnsTheArray()
		Dim cs As String = Convert( _
			"Public Class Lists", _
			"    Public Delegate Function GetNames(ByVal n As Integer) As String()", _
			"    Public Delegate Function GetCounts As Integer()", _
			"End Class").ConvertedText()
		Assert.Contains("public delegate string[] GetNames(int n);", cs)
		Assert.Contains("public delegate int[] GetCounts();", cs)
	End Sub

	' An event typed by a generic handler uses that type; its "(Of ...)" is no parameter list.
	<Fact>
	Public Sub EventOfAGenericHandlerType_IsNotGivenAParameterList()
		Dim cs As String = Convert( _
			"Public Class Source", _
			"    Public Event Changed As System.EventHandler(Of System.EventArgs)", _
			"    Public Sub Fire()", _
			"        RaiseEvent Changed(Me, System.EventArgs.Empty)", _
			"    End Sub", _
			"End Class").ConvertedText()
		Assert.DoesNotContain("ChangedEventHandler", cs)
		Assert.Contains("event System.EventHandler", cs)
	End Sub

	' An array field of a referenced type is indexed with brackets after its own name.
	<Fact>
	Public Sub ExternalArrayField_IsIndexedWithBrackets()
		Dim p As VBScriptProject = Convert( _
			"Public Class Paths", _
			"    Public Function FirstBad() As Char", _
			"        Dim c As Char = System.IO.Path.InvalidPathChars(0)", _
			"        Return c", _
			"    End Function", _
			"End Class")
		Assert.Contains("char c = System.IO.Path.InvalidPathChars[0];", p.ConvertedText())
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' A class that names its interfaces on two Implements lines implements both.
	<Fact>
	Public Sub TwoImplementsLines_KeepBothInterfaces()
		Dim cs As String = Convert( _
			"Public Class Store", _
			"    Implements System.IDisposable", _
			"    Implements System.ICloneable", _
			"    Public Sub Dispose() Implements System.IDisposable.Dispose", _
			"    End Sub", _
			"    Public Function Clone() As Object Implements System.ICloneable.Clone", _
			"        Return Me", _
			"    End Function", _
			"End Class").ConvertedText()
		Assert.Contains("public class Store : System.IDisposable, System.ICloneable", cs)
	End Sub

	' A nested namespace opened twice: a name written in lower case in the second block is found in
	' the first block, and takes its spelling.
	<Fact>
	Public Sub NestedNamespaceOpenedTwice_ReachesTheOtherBlocksClass()
		Dim p As VBScriptProject = Convert( _
			"Namespace Outer", _
			"    Namespace Inner", _
			"        Public Class A", _
			"            Public Shared Function Two() As Integer", _
			"                Return 2", _
			"            End Function", _
			"        End Class", _
			"    End Namespace", _
			"End Namespace", _
			"Namespace Outer", _
			"    Namespace Inner", _
			"        Public Class B", _
			"            Public Function Four() As Integer", _
			"                Return inner.a.two() * 2", _
			"            End Function", _
			"        End Class", _
			"    End Namespace", _
			"End Namespace")
		Assert.Contains("return Inner.A.Two() * 2;", p.ConvertedText())
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' Left with a length past the end of the string gives the whole string, as in VB.
	<Fact>
	Public Sub LeftPastTheEnd_GivesTheWholeString()
		Dim p As VBScriptProject = Convert( _
			"Imports System", _
			"Public Class Names", _
			"    Public Function Short1(ByVal s As String) As String", _
			"        Return Left(s, 3)", _
			"    End Function", _
			"End Class")
		Assert.Contains("return s.Substring(0, Math.Min(3, s.Length));", p.ConvertedText())
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' Mid with a start or a length past the end of the string gives "" or the rest, as in VB.
	<Fact>
	Public Sub MidPastTheEnd_GivesTheRestOrNothing()
		Dim p As VBScriptProject = Convert( _
			"Imports System", _
			"Public Class Names", _
			"    Public Function Part(ByVal s As String, ByVal n As Integer) As String", _
			"        Return Mid(s, n, 4)", _
			"    End Function", _
			"End Class")
		Assert.Contains("return s.Substring(Math.Min(n - 1, s.Length), Math.Min(4, s.Length - Math.Min(n - 1, s.Length)));", p.ConvertedText())
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' CLng converts to VB's 64-bit Long.
	<Fact>
	Public Sub CLng_ConvertsToLong()
		Dim p As VBScriptProject = Convert( _
			"Public Class Nums", _
			"    Public Function Big(ByVal s As String) As Long", _
			"        Return CLng(s)", _
			"    End Function", _
			"End Class")
		Assert.Contains("return System.Convert.ToInt64(s);", p.ConvertedText())
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' An untyped constant with a negative value, or an expression that starts with a parenthesis or
	' a constant's name, takes a type from its value.
	<Fact>
	Public Sub UntypedConstantExpression_TakesATypeFromItsValue()
		Dim p As VBScriptProject = Convert( _
			"Public Class Limits", _
			"    Public Const Low = -5", _
			"    Public Const Base = 10", _
			"    Public Const Twice = Base * 2", _
			"    Public Const Above = (Base + 1)", _
			"End Class")
		Dim cs As String = p.ConvertedText()
		Assert.Contains("public const long Low = - 5;", cs)
		Assert.Contains("public const int Twice = Base * 2;", cs)
		Assert.Contains("public const int Above = (Base + 1);", cs)
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' A parameterized property that is not the default becomes a method that keeps its generic
	' return type.
	<Fact>
	Public Sub GenericPropertyWithParameters_KeepsItsTypeArguments()
		Dim p As VBScriptProject = Convert( _
			"Imports System.Collections.Generic", _
			"Public Class Bag", _
			"    Public ReadOnly Property Items(ByVal i As Integer) As List(Of String)", _
			"        Get", _
			"            Return Nothing", _
			"        End Get", _
			"    End Property", _
			"End Class")
		Assert.Contains("public List<string> Items(int i)", p.ConvertedText())
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' AddressOf passed for a delegate declared outside the called routine's class names the delegate
	' as declared, not within that class.
	<Fact>
	Public Sub AddressOfForADelegateOutsideTheClass_KeepsItsName()
		Dim p As VBScriptProject = Convert( _
			"Public Delegate Sub Handler(ByVal n As Integer)", _
			"Public Class Runner", _
			"    Public Shared Sub Go(ByVal h As Handler)", _
			"        h(1)", _
			"    End Sub", _
			"End Class", _
			"Public Class Worker", _
			"    Public Sub Run()", _
			"        Runner.Go(AddressOf Work)", _
			"    End Sub", _
			"    Public Sub Work(ByVal n As Integer)", _
			"    End Sub", _
			"End Class")
		Assert.Contains("Runner.Go(new Handler( Work));", p.ConvertedText())
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' A "<" written without spaces after "(" compares; it starts no attribute.
	<Fact>
	Public Sub ComparisonWithoutSpaces_StartsNoAttribute()
		Dim p As VBScriptProject = Convert( _
			"Public Class Order", _
			"    Public Function Less(ByVal a As Integer, ByVal b As Integer) As Boolean", _
			"        Return (a<b)", _
			"    End Function", _
			"    Public Function More(ByVal a As Integer, ByVal b As Integer) As Boolean", _
			"        Return (a>b)", _
			"    End Function", _
			"End Class")
		Dim cs As String = p.ConvertedText()
		Assert.Contains("return (a<b);", cs)
		Assert.Contains("return (a>b);", cs)
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' A call with two arguments as the bound of an array is one bound: the array has one
	' dimension and its size is the call plus one.
	<Fact>
	Public Sub ArrayBoundByACall_IsOneDimension()
		Dim p As VBScriptProject = Convert( _
			"Public Class Sizes", _
			"    Public Function Pick(ByVal a As Integer, ByVal b As Integer) As Integer", _
			"        Return a + b", _
			"    End Function", _
			"    Public Function Make(ByVal n As Integer) As Integer", _
			"        Dim a(Pick(n, 2)) As Integer", _
			"        Return a.Length", _
			"    End Function", _
			"End Class")
		Assert.Contains("int[] a = new int[Pick(n, 2) + 1];", p.ConvertedText())
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' Attribute lines of their own, as AssemblyInfo.vb holds them, are written as C# attributes.
	<Fact>
	Public Sub AssemblyAttributeLines_AreKept()
		Dim p As VBScriptProject = Convert( _
			"Imports System.Reflection", _
			"<Assembly: AssemblyTitle(""Demo"")>", _
			"<Assembly: AssemblyDescription(""d"")>", _
			"Public Class Info", _
			"    Public Function Name() As String", _
			"        Return ""Demo""", _
			"    End Function", _
			"End Class")
		Dim cs As String = p.ConvertedText()
		Assert.Contains("[assembly:AssemblyTitle(""Demo"")]", cs)
		Assert.Contains("[assembly:AssemblyDescription(""d"")]", cs)
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' CS0037: Nothing given to a Structure becomes "new T()"; "0" was written and never compiled.
	<Fact>
	Public Sub CompileAndFix_GivesAStructureItsDefaultForNothing()
		Dim p As VBScriptProject = Convert( _
			"Public Structure Pt", _
			"    Public X As Integer", _
			"End Structure", _
			"Public Class Shapes", _
			"    Public Function Origin() As Pt", _
			"        Dim p As Pt = Nothing", _
			"        Return p", _
			"    End Function", _
			"End Class")
		Assert.Contains("Pt p = new Pt();", p.ConvertedText())
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' CS0133: only the keyword const is dropped, not the "const" inside the constant's name.
	<Fact>
	Public Sub CompileAndFix_DropsConstButKeepsTheName()
		Dim p As VBScriptProject = Convert( _
			"Public Class Sizes", _
			"    Public Function Half() As Integer", _
			"        Const constHalf As Integer = CInt(2.5)", _
			"        Return constHalf", _
			"    End Function", _
			"End Class")
		Dim cs As String = p.ConvertedText()
		Assert.Contains("int constHalf = System.Convert.ToInt32(2.5);", cs)
		Assert.Contains("return constHalf;", cs)
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' CS0262: a Friend class with a Partial part; the conflicting modifier is removed, not swapped.
	<Fact>
	Public Sub CompileAndFix_PartialPartsKeepOneAccessibility()
		Dim p As VBScriptProject = Convert( _
			"Friend Class C", _
			"    Public Function F() As Integer", _
			"        Return G()", _
			"    End Function", _
			"End Class", _
			"Partial Class C", _
			"    Public Function G() As Integer", _
			"        Return 1", _
			"    End Function", _
			"End Class")
		Dim cs As String = p.ConvertedText()
		Assert.Contains("internal partial class C", cs)
		Assert.DoesNotContain("private", cs)
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' An Exit For inside a Do loop that also holds a later For jumps past the outer For, not past
	' the inner one (which would land inside the Do and loop again).
	<Fact>
	Public Sub ExitForFromAnInnerLoop_JumpsPastTheOuterLoop()
		Dim cs As String = Convert( _
			"Public Class Walker", _
			"    Public Function Walk(ByVal n As Integer) As Integer", _
			"        Dim i As Integer", _
			"        Dim j As Integer", _
			"        Dim k As Integer", _
			"        For i = 1 To 3", _
			"            Do While j < n", _
			"                If j = 2 Then Exit For", _
			"                For k = 1 To 2", _
			"                    j = j + k", _
			"                Next", _
			"            Loop", _
			"        Next", _
			"        Return j", _
			"    End Function", _
			"End Class").ConvertedText()
		Assert.Contains("goto endOfForLoop;", cs)
		Assert.Matches("endOfForLoop:\s*return j;", cs)
	End Sub

	' The right operand of ^ ends before the next operator.
	<Fact>
	Public Sub PowerFollowedByAnOperator_KeepsTheOperatorOutsideMathPow()
		Dim p As VBScriptProject = Convert( _
			"Imports System", _
			"Public Class Squares", _
			"    Public Function Next1(ByVal x As Double) As Double", _
			"        Return x ^ 2 + 1", _
			"    End Function", _
			"End Class")
		Assert.Contains("Math.Pow(x, 2)", p.ConvertedText())
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' A generic method with no argument list: the "(Of T)" list is no argument list.
	<Fact>
	Public Sub GenericMethodWithoutArguments_GetsAnEmptyArgumentList()
		Dim p As VBScriptProject = Convert( _
			"Public Class Names", _
			"    Public Function KindOf(Of T) As String", _
			"        Return GetType(T).Name", _
			"    End Function", _
			"End Class")
		Assert.Contains("public string KindOf<T>()", p.ConvertedText())
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' "Next j, i" closes both loops: the lines after it are back in the function's body.
	<Fact>
	Public Sub NextWithTwoVariables_ClosesBothLoops()
		Dim p As VBScriptProject = Convert( _
			"Public Class Grid", _
			"    Public Function Sum(ByVal n As Integer) As Integer", _
			"        Dim i As Integer", _
			"        Dim j As Integer", _
			"        Dim total As Integer = 0", _
			"        For i = 1 To n", _
			"            For j = 1 To n", _
			"                total = total + i * j", _
			"        Next j, i", _
			"        Return total", _
			"    End Function", _
			"End Class")
		Assert.Contains(vbLf & vbTab & vbTab & "return total;", p.ConvertedText())
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' A Do While loop becomes a C# while loop, and an Exit Do in it is its plain break.
	<Fact>
	Public Sub ExitDoInDoWhileLoop_Breaks()
		Dim p As VBScriptProject = Convert( _
			"Public Class Counter", _
			"    Public Function Count(ByVal n As Integer) As Integer", _
			"        Dim i As Integer = 0", _
			"        Do While i < n", _
			"            If i = 5 Then Exit Do", _
			"            i = i + 1", _
			"        Loop", _
			"        Return i", _
			"    End Function", _
			"End Class")
		Assert.Contains("break;", p.ConvertedText())
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' J# has no enum: each member becomes a constant, and as in VB the first one without a value is 0.
	<Fact>
	Public Sub JSharpEnumMembers_CountFromZero()
		ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp
		Try
			Dim cs As String = Convert( _
				"Public Class Paint", _
				"    Public Enum Colour", _
				"        Red", _
				"        Green", _
				"    End Enum", _
				"End Class").ConvertedText()
			Assert.Contains("public static final int Red = 0;", cs)
			Assert.Contains("public static final int Green = 1;", cs)
		Finally
			ModCSharp.TargetLanguage = ModMain.TargetLanguageType.CSharp
		End Try
	End Sub

	' C# has no octal literal: &O17 is written as its value, 15.
	<Fact>
	Public Sub OctalLiteral_KeepsItsValue()
		Dim p As VBScriptProject = Convert( _
			"Public Class Modes", _
			"    Public Function Mode() As Integer", _
			"        Dim m As Integer = &O17", _
			"        Return m", _
			"    End Function", _
			"End Class")
		Assert.Contains("int m = 15;", p.ConvertedText())
	End Sub

	' A name holding "Rem" is no comment, and the minus of an exponent stays in its number.
	<Fact>
	Public Sub NameHoldingRem_AndNegativeExponent_StayWhole()
		Dim p As VBScriptProject = Convert( _
			"Public Class Rest", _
			"    Public Function Show(ByVal theRem As Integer) As String", _
			"        Dim d As Double = 1.5E-3", _
			"        Return ""n"" & theRem & d", _
			"    End Function", _
			"End Class")
		Dim cs As String = p.ConvertedText()
		Assert.Contains("public string Show(int theRem)", cs)
		Assert.Contains("double d = 1.5E-3;", cs)
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

	' A parameterized property that returns an array becomes a method; its return variable is an
	' array too.
	<Fact>
	Public Sub ArrayPropertyWithParameters_DeclaresAnArrayReturnVariable()
		Dim p As VBScriptProject = Convert( _
			"Public Class Table", _
			"    Private m_Data(3) As Integer", _
			"    Public ReadOnly Property Row(ByVal i As Integer) As Integer()", _
			"        Get", _
			"            Row = m_Data", _
			"        End Get", _
			"    End Property", _
			"End Class")
		Dim cs As String = p.ConvertedText()
		Assert.Contains("public int[] Row(int i)", cs)
		Assert.Contains("int[] returnValue;", cs)
		Assert.Equal(0, p.CompilerErrors.ContentsCount)
	End Sub

End Class
