' Logical line with nothing to convert. It matches when the text is empty after whitespace is
' stripped, or when the line has no logical token, and it reports itself as not significant.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic

Public NotInheritable Class BlankLine
	Inherits NonAggregateLogicalLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub


	Public Overrides Function IsBlankLine() As Boolean
		Return True
	End Function
	
	Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
            ' OrElse stops before FirstLogicalToken is read when the stripped text is already
            ' empty.
            If ModMain.StripWhitespace(u.Text).Length = 0 OrElse u.FirstLogicalToken Is Nothing Then
                    Return True
            Else
                    Return False
            End If
		End Get
	End Property
    Public Overrides ReadOnly Property IsSignificant() As Boolean
        Get
            Return False
        End Get
    End Property
End Class
