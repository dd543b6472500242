Option Strict Off
Option Explicit On
Public NotInheritable Class ReadOnlyToken
	Inherits ModifierToken
	
	Public Overrides Function IsReadOnlyToken() As Boolean
		
		' Overrides the empty virtual method in BaseToken
		'###############################################################################
		
		Return True
		
	End Function
	
	
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Keyword = "ReadOnly"
		End Get
	End Property
    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        ' ReadOnly on a variable declaration becomes C# readonly;
        ' elsewhere no modifier is emitted.
        '###############################################################################
        If Me.LogicalLine.IsVariableDeclarationLine AndAlso TargetLanguage = TargetLanguageType.CSharp Then
            ' Outside variable declarations nothing is emitted. PropertyLine reads
            ' Modifiers.IsReadOnly itself to emit only a getter.
            Return "readonly"
        Else
            Return ""
        End If

    End Function
End Class
