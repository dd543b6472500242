' Holds the ArgumentDefinition entries of one parameter list. The list is filled either by the
' base class parsing a logical line, which calls CreateDefinition or AddDefinition for each
' parameter, or from reflected ParameterInfo values. The query methods answer how a call site with
' a given number of arguments fits the list, what default values fill the omitted trailing ones,
' whether any parameter type is unsigned, and whether the list ends in a parameter array.
Imports System.Reflection

Public NotInheritable Class ArgumentDefinitionCollection
	Inherits VariableConstantDefinitionCollection
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
		MyBase.New(line, startIndex, endIndex)
	End Sub
	Public Sub New(ByVal parameters As System.Reflection.ParameterInfo())
		Me.new()

		For Each pi As Reflection.ParameterInfo In parameters
			Me.Add(New ArgumentDefinition(pi))
		Next
	End Sub

	Protected Overrides Function CreateDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantDefinition
		CreateDefinition = New ArgumentDefinition(line, startIndex, endIndex)
	End Function

	Protected Overrides Sub AddDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
		Me.Add(New ArgumentDefinition(line, startIndex, endIndex))
	End Sub

	Public Function DefaultValueForArgumentNbr(ByVal nbr As Integer) As String
		Dim argDef As ArgumentDefinition

		argDef = CType(Me.Contents(nbr), ArgumentDefinition)
		DefaultValueForArgumentNbr = argDef.DefaultValue()
	End Function

	Public Function CompatibleWithCount(ByVal argCount As Integer) As Boolean
		' A count fits when it does not exceed the list and every parameter from index argCount on
		' is optional; for example, with (a, Optional b) a count of 1 or 2 fits, but 0 does not.
		If ContentsCount < argCount Then
			Return False
		End If

		Dim x As Integer

		Dim tempArgDef As ArgumentDefinition
		For x = argCount To Me.ContentsCount - 1
			tempArgDef = CType(Me.Contents(x), ArgumentDefinition)
			If tempArgDef.IsOptional = False Then
				Return False
			End If
		Next

		Return True
	End Function

	Public Function DefaultValuesFromArgumentNumber(ByVal argumentNumber As Integer) As String
		Dim defaultValues As String = ""
		Dim tempArgDef As ArgumentDefinition
		Dim x As Integer

		' Collects ', value' or ', null' for each optional parameter from argumentNumber on, and
		' stops at the first required one.
		For x = argumentNumber To ContentsCount - 1
			tempArgDef = CType(Contents(x), ArgumentDefinition)
			If tempArgDef.IsOptional = False Then
				Return defaultValues
			End If
			If tempArgDef.Value Is Nothing Then
				defaultValues &= ", null"
			Else
				defaultValues &= ", " & tempArgDef.Value.ToTargetLanguage
			End If
		Next

		If defaultValues = "" Then
			Return defaultValues
		End If

		' Drops the leading comma and space: for (a, Optional b = 5, Optional c) starting from 1,
		' the text ', 5, null' becomes '5, null'.
		If defaultValues.Length > 2 Then
			defaultValues = Right(defaultValues, defaultValues.Length - 2)
		End If

		Return defaultValues
	End Function

	Public Function IsClsCompliant() As Boolean
		For Each argDef As ArgumentDefinition In Me.Contents
			If Not argDef.Type Is Nothing Then
				' A type whose C# text names an unsigned type is not allowed by CLS.
				If IsUnsignedTypeName(argDef.Type.ToTargetLanguage) Then Return False
			End If
		Next

		Return True
	End Function

	Private Shared Function IsUnsignedTypeName(ByVal typeText As String) As Boolean
		If typeText Is Nothing Then Return False
		' Normalizes the text before matching: 'System.UInt32[]' becomes 'UINT32[]', which is then
		' cut at '[' to 'UINT32', a name in the list.
		Dim name As String = typeText.Trim().ToUpperInvariant()
		If name.StartsWith("SYSTEM.") Then name = name.Substring(7)
		Dim cut As Integer = name.IndexOfAny(New Char() {"["c, "?"c, " "c})
		If cut >= 0 Then name = name.Substring(0, cut)
		Select Case name
			Case "UINT", "ULONG", "USHORT", "UINT16", "UINT32", "UINT64", "UINTPTR"
				Return True
		End Select
		Return False
	End Function


	Public Function HasParamArrayArgument() As Boolean
		If ContentsCount = 0 Then Return False
		Dim argDef As ArgumentDefinition
		' Only the last parameter is checked.
		argDef = CType(Last, ArgumentDefinition)
		Return argDef.IsParamArray
	End Function

End Class
