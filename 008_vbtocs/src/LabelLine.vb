''' <summary>
''' Represents a label line, recognized by a first identifier ending in a colon, and stores that
''' identifier as a LabelToken. The output keeps the label text. In C# it adds a no-op statement
''' when the next significant line closes a block or is a Catch. When the line is marked as an On
''' Error GoTo target, it is prefixed with a closing try block and a catch that jumps to the label.
''' </summary>
Public NotInheritable Class LabelLine
Inherits NonAggregateLogicalLine
Private m_Name As LabelToken
Private m_TargetOfOnErrorGoto As Boolean

Public Sub New()
	MyBase.New()
End Sub
Public Sub New(ByVal ul As UndefinedLine)
	MyBase.New(ul)
End Sub
Public Property TargetOfOnErrorGoto() As Boolean
	Get
		Return m_TargetOfOnErrorGoto
	End Get
	Set(ByVal Value As Boolean)
		m_TargetOfOnErrorGoto = Value
	End Set
End Property
Public Property Name() As LabelToken
	Get
		Return m_Name
	End Get
	Set(ByVal Value As LabelToken)
		m_Name = Value
	End Set
End Property
Public Overrides Function IsLabelLine() As Boolean
    Return True
End Function
Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
	Get
		If u.LogicalTokenCount < 1 Then
			Return False
		End If
		If u.FirstLogicalToken.IsIdentifierReferenceToken() Then
			Dim ir As IdentifierReferenceToken = DirectCast(u.FirstLogicalToken, IdentifierReferenceToken)
			' The colon is part of the token text, so "Retry:" matches while "Retry" alone does
			' not.
			If Right(ir.Value, 1) = ":" Then
				Return True
			End If
		End If
		Return False
	End Get
End Property

Protected Overrides Function Parse() As Boolean

    ' Label --> Identifier Colon
    ' Request to resolve MUST be issued in class LabelReferenceToken

		TargetOfOnErrorGoto = False


		Me.Name= New LabelToken(FirstLogicalToken)
		Return True
End Function


Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    Dim s As String
    Dim nextLine As LogicalLine
    If TargetLanguage = ModMain.TargetLanguageType.JSharp Then
        ' For J#, the whole line becomes a comment carrying the line's text.
        Return "// " & Text & " - Warning - Labels not supported in J#"
    End If
    s = Name.ToTargetLanguage
    nextLine = NextSigificantLine
    If Not IsNothing(nextLine) Then
        If TargetLanguage = ModMain.TargetLanguageType.CSharp Then
            If nextLine.IsAggregateClosureLine OrElse nextLine.IsCatchLine Then
                ' A C# label must be followed by a statement, so a label placed just before a
                ' closing brace or a catch needs this filler statement to compile.
                s &= vbCrLf & "1.GetHashCode() ; //nop"
            End If
        End If
    End If
    If TargetOfOnErrorGoto Then
        ' The goto target drops the last character of the name text, which is the trailing colon,
        ' so "Retry:" gives "goto Retry;".
        s = "}" & vbCrLf & "catch" & vbCrLf & "{" & vbCrLf & "goto " & Left(Name.ToTargetLanguage, Name.ToTargetLanguage.Length - 1) & ";" & vbCrLf & "}" & vbCrLf & vbCrLf & s
    End If
    Return s
End Function
End Class
