' Defines the line and keyword-token classes for closing statements (End Function, End Enum, End
' Class, End ExternalSource, End Event, End AddHandler), for Else/ElseIf lines and for the Else,
' ElseIf and Each keywords. Closing lines name their opening line type through ClosesLine and read
' the matched opener through StartingLine to decide what text to emit. Each shared Match property
' checks the leading logical tokens of an UndefinedLine to decide whether that line is of its
' class. ElseIfLine fills Expression in Parse, and ToTargetLanguage reads it. EndEnumLine resets
' the shared EnumMemberLine.Value counter whenever an enum is closed.
Imports System
Imports System.Text.RegularExpressions
 
Public MustInherit Class EndFunctionOrSubLine
	Inherits EndRoutineLine
	
	Protected Sub New()
		
	End Sub
	
	Protected Sub New(ByVal ul As UndefinedLine)
		MyBase . New(ul)
		
	End Sub
	
	Overloads Overrides Function IsEndFunctionOrSubLine() As Boolean
		
		Return True
	End Function 'IsEndFunctionOrSubLine
	
	''' <summary>
	''' With no StartingLine the closer is converted. A closer whose opener reports
	''' IsExternalRoutine is not converted, so no brace is emitted for a routine with no body. The
	''' CType requires the opener to be a RoutineLineAbstract, or it throws InvalidCastException.
	''' </summary>
	Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
		
		Get
			if IsNothing(StartingLine) Then
				Return True
			End If
			Dim RoutineLine As RoutineLineAbstract
			RoutineLine = CType(StartingLine, RoutineLineAbstract)
			if RoutineLine . IsExternalRoutine Then
				Return False
			End If
			Return True
		End Get
	End Property
	
End Class

Public NotInheritable Class EndFunctionLine
	Inherits EndFunctionOrSubLine
	
	Public Sub New()
		MyBase . New()
		
	End Sub
	
	''' <summary>
	''' Pairs this closer with FunctionLine, which is why ToTargetLanguage below can cast
	''' StartingLine to FunctionLine.
	''' </summary>
	Public Overrides ReadOnly Property ClosesLine() As System.Type
		
		Get
			Return GetType(FunctionLine)
		End Get
	End Property
	
	''' <summary>
	''' Emits only the closing brace unless the opening function asked for a generated return
	''' variable.
	''' </summary>
	Public Overrides Function ToTargetLanguage( Optional ByVal qualifier As string = "") As String
		
		if IsNothing(StartingLine) Then
			Return "}"
		End If
		Dim Line As FunctionLine
		Line = CType(StartingLine, FunctionLine) 
		if Line . GenerateReturnVariable Then
			Dim PreviousLine As LogicalLine
			PreviousLine = PreviousSigificantLine
			Dim LastLine As LogicalLine
			LastLine = PreviousLine
			' For example, if the last significant line is an assignment, the output is "return
			' returnValue;", a line break and "}". If it is a Return or an Exit Function, the
			' output is just "}", so no unreachable second return is written.
			if Not LastLine . IsReturnLine AndAlso Not LastLine . IsExitFunctionLine Then
				Return "return returnValue;" & vbCrLf & "}"
			End If
		End If
		Return "}"
	End Function 'ToTargetLanguage
	
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase . New(ul)
		
	End Sub
	
End Class 

Public NotInheritable Class EndExternalSourceLine
	Inherits AggregateClosureLine
	
	Public Sub New()
		MyBase . New()
	End Sub
	
	Public Overrides ReadOnly Property ClosesLine() As System.Type
		
		Get
			Return GetType(ExternalSourceLine)
		End Get
	End Property
	
	
End Class

Public Class EndEventLine
	Inherits LogicalLine
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase . New()
	End Sub 'New
End Class

Public NotInheritable Class EndEnumLine
	Inherits AggregateClosureLine
	
	Public Sub New()
		MyBase . New()
		
	End Sub
	
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase . New(ul)
		
	End Sub
	
	Public Overrides ReadOnly Property ClosesLine() As System.Type
		
		Get
			Return GetType(EnumLine)
		End Get
	End Property
	
	''' <summary>
	''' Needs at least two tokens, End followed by Enum. "End Enum" matches, and a bare "End" fails
	''' the count test before SecondLogicalToken is read.
	''' </summary>
	Overloads Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			If u . LogicalTokenCount < 2 Then
				Return False
			End If
			If Not (u . FirstLogicalToken . IsEndToken) Then
				Return False
			End If
			If Not (u . SecondLogicalToken . IsEnumToken) Then
				Return False
			End If
			Return True
		End Get
	End Property 'Match
	
	Public Overrides Function ToTargetLanguage( Optional ByVal qualifier As string = "") As String
		' Puts the shared EnumMemberLine.Value back to -1 each time an enum closes, so nothing
		' held in it carries over to the next enum. The base class then produces the closing text.
		EnumMemberLine . Value = - 1
		Return MyBase . ToTargetLanguage(qualifier)
	End Function 'ToTargetLanguage
	
End Class 

Public NotInheritable Class EndClassLine
	Inherits AggregateClosureLine
	Public Sub New()
		MyBase . New()
		
	End Sub
	
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase . New(ul)
		
	End Sub
	Overrides Function IsEndClassLine() As Boolean
		Return True
	End Function 'isEndClassLine
	Public Overrides ReadOnly Property ClosesLine() As System.Type
		Get
			Return GetType(ClassLine)
		End Get
	End Property
End Class

Public Class EndAddHandlerLine
	Inherits LogicalLine
	
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase . New()
		
	End Sub
	
End Class 

Public NotInheritable Class ElseToken
	Inherits KeywordToken
	
	Public Sub New()
		MyBase . New()
		
	End Sub
	
	Public Overrides Function IsElseToken() As Boolean
		
		Return True
	End Function 'IsElseToken
	
	Public Overrides ReadOnly Property Keyword() As String
		
		Get
			Return "Else"
		End Get
	End Property
	
End Class

' Abstract base class for both "Else" and "ElseIf" lines.
Public MustInherit Class ElseLineAbstract
	Inherits AggregateLogicalLine
	
	Protected Sub New()
		MyBase . New()
		
	End Sub 'New
	
	''' <summary>
	''' ul.Parent is the aggregate that currently encloses this line, for example the If block. The
	''' Else is moved up to that block's parent, so it sits beside the block instead of inside it.
	''' If ul has no parent, the Parent set by the base constructor is kept.
	''' </summary>
	Protected Sub New(ByVal ul As UndefinedLine)
		MyBase . New(ul)
		
		Dim L As AggregateLogicalLine = ul . Parent
		if Not IsNothing(L) Then
			Parent = L . Parent
		End If
	End Sub 'New
	
	Public Overrides Function IsElseLineAbstract() As Boolean
		
		Return True
	End Function 'IsElseLineAbstract
	
	''' <summary>
	''' Else and ElseIf both close the previous branch and open their own, so a brace is wanted on
	''' each side, giving output such as "} else {".
	''' </summary>
	Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
		
		Get
			Return true
		End Get
	End Property
	
	Public Overrides ReadOnly Property ShouldHaveBraceBeforeLine() As Boolean
		
		Get
			Return true
		End Get
	End Property
	
End Class

Public NotInheritable Class ElseLine
	Inherits ElseLineAbstract
	
	Public Sub New()
		MyBase . New()
	End Sub 
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase . New(ul)
	End Sub 
	
	Public Overrides Function IsElseLine() As Boolean
		Return True
	End Function 
	
	''' <summary>
	''' Only the first token is checked, and it must be Else. ElseIf is a separate ElseIfToken, so
	''' "ElseIf x" does not match here. The count guard runs first so that FirstLogicalToken is
	''' never read on an empty line.
	''' </summary>
	Overloads Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			If u . LogicalTokenCount = 0 Then Return False
			if Not u . FirstLogicalToken . IsElseToken Then Return False
			Return True
		End Get
	End Property 'Match
	
	Public Overrides Function ToTargetLanguage( Optional ByVal qualifier As string = "") As String
		Return "else"
	End Function 
	
End Class 

Public NotInheritable Class ElseIfToken
	Inherits KeywordToken
	
	Public Sub New()
		MyBase . New()
		
	End Sub
	
	Public Overrides Function IsElseIfToken() As Boolean
		
		Return True
	End Function 'IsElseIfToken
	
	Public Overrides ReadOnly Property Keyword() As String
		
		Get
			Return "ElseIf"
		End Get
	End Property
	
End Class

Public NotInheritable Class ElseIfLine
	Inherits ElseLineAbstract
	
	Public Sub New()
		MyBase . New()
		
	End Sub
	
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase . New(ul)
		
	End Sub
	
	Public Overrides Function IsElseIfLine() As Boolean
		
		Return True
	End Function 'IsElseIfLine
	
	Overloads Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			If u . LogicalTokenCount = 0 Then
				Return False
			End If
			If Not (u . FirstLogicalToken . IsElseIfToken) Then
				Return False
			End If
			Return True
		End Get
	End Property 'Match
	
	Private m_Expression As LogicalTokenCollection
	Public Property Expression() As LogicalTokenCollection
		Get
			Return m_Expression
		End Get
		Set(ByVal Value As LogicalTokenCollection)
			m_Expression = Value
		End Set
	End Property
	
	''' <summary>
	''' Expression is cleared first, so a failed parse leaves it Nothing. At least two tokens are
	''' needed: the keyword and one condition token. For "ElseIf x &gt; 1 Then", the range runs from
	''' x up to the token before Then. For "ElseIf x &gt; 1", it runs from x through the last token.
	''' </summary>
	Protected Overrides Function Parse() As Boolean
		Expression = Nothing
		if LogicalTokenCount < 2 Then
			Return False
		End If
		Dim s As Token = LastLogicalToken
		if IsNothing(s) Then
			Return False
		End If
		if s . IsThenToken Then
			Expression = New LogicalTokenCollection(Tokens, SecondLogicalToken . LogicalLineIndex, s . LogicalLineIndex - 1)
		Else
			Expression = New LogicalTokenCollection(Tokens, SecondLogicalToken . LogicalLineIndex, s . LogicalLineIndex)
		End If 
		
		Return True
	End Function 'Parse
	
	Public Overrides Function ToTargetLanguage( Optional ByVal qualifier As string = "") As String
		' Wraps the converted condition as "else if (...)". It depends on Parse having set
		' Expression.
		Return "else if (" & Expression . ToTargetLanguage + ")"
	End Function 'ToTargetLanguage
	
End Class 

Public NotInheritable Class EachToken
	Inherits KeywordToken
	
	Public Sub New()
		MyBase . New()
		
	End Sub
	
	Public Overrides Function IsEachToken() As Boolean
		
		Return True
	End Function 'IsEachToken
	
	''' <summary>
	''' Gives the source spelling this keyword token stands for.
	''' </summary>
	Public Overrides ReadOnly Property Keyword() As String
		
		Get
			Return "Each"
		End Get
	End Property
	
End Class
