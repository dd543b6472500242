''' <summary>
''' Index of identifier tokens keyed by upper-cased name, where each key holds every token sharing
''' that name, so overloads and same-named members resolve together.
''' </summary>
Public Class IdentifierIndexedCollection
    Inherits VBConverterIndexedObjectCollection
	Public Overridable Overloads Sub Add(ByVal t As IdentifierToken)
		' Upper-casing and dropping square brackets makes "[Item]" and "item" share the key ITEM,
		' so escaped and plain references meet in one bucket.
		Dim key As String = Replace(Replace(t.Value.ToUpper(), "[", ""), "]", "")
		key = Replace(key, TargetSpecialChar, "")
		Add(key, t)
	End Sub

	Protected Overridable Overloads Sub Add(ByVal key As String, ByVal t As IdentifierToken)
		' don't allow anything named "Me" in the collection
		If key.ToUpper() = "ME" Then Exit Sub

		' The first token for a key creates its bucket and later tokens with the same key append
		' to it.
		If Not Me(key) Then
			MyBase.Add(key, New SameNamedIdentifierTokenCollection())
		End If

		DirectCast(Item(key), SameNamedIdentifierTokenCollection).Add(t)
	End Sub

	''' <summary>
	''' The namespace prefix is skipped when the name equals the namespace. For example, term "Foo"
	''' with namespace "Ns" looks up "NS.FOO".
	''' </summary>
	Default Public Overloads ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal namespaceString As String = "") As Boolean
		Get
			Dim n As String = term.g.ToUpper()
			If namespaceString <> "" Then
				If n <> namespaceString.ToUpper() Then
					n = namespaceString.ToUpper() & "." & n
				End If
			End If

			If Not Me(n) Then
				' 12 is the length of "EVENTHANDLER", so "CLICKEVENTHANDLER" falls back to "CLICK"
				' when the full name is not indexed.
				If n Like "*EVENTHANDLER" Then
					n = Left(n, n.Length - 12)
					If Not Me(n) Then
						Return False
					End If
				Else
					Return False
				End If
			End If
			Dim stic As SameNamedIdentifierTokenCollection
			stic = DirectCast(Item(n), SameNamedIdentifierTokenCollection)
			Return stic(term)
		End Get
	End Property

	' return null if not found
	Public ReadOnly Property MethodsNamed(ByVal name As String) As LogicalLineCollection
		Get
			' search for classname
			Dim n As String = name.ToUpper()
			If Not Me(n) Then Return Nothing

			Dim stic As SameNamedIdentifierTokenCollection
			Dim t As Token
			Dim m As RoutineLineAbstract
			stic = DirectCast(Item(n), SameNamedIdentifierTokenCollection)

			' build a collection of methods
			MethodsNamed = New LogicalLineCollection
			For Each t In stic.Contents
				If t.LogicalLine.IsRoutineLineAbstract Then
					m = DirectCast(t.LogicalLine, RoutineLineAbstract)
					MethodsNamed.Add(m)
				End If
			Next
		End Get
	End Property

	''' <summary>
	''' Returns the first Overridable or MustOverride routine with this name, or Nothing when none
	''' is found.
	''' </summary>
	Public ReadOnly Property OverridableMethodNamed(ByVal name As String) As RoutineLineAbstract
		Get
			' search for classname
			Dim n As String = name.ToUpper()
			If Not Me(n) Then Return Nothing

			Dim stic As SameNamedIdentifierTokenCollection
			Dim t As Token
			Dim m As RoutineLineAbstract
			stic = DirectCast(Item(n), SameNamedIdentifierTokenCollection)

			' search for overridable methods
			For Each t In stic.Contents
				If t.LogicalLine.IsRoutineLineAbstract Then
					m = DirectCast(t.LogicalLine, RoutineLineAbstract)
					If m.IsOverridable OrElse m.IsMustOverride Then
						Return m
					End If
				End If
			Next
		End Get
	End Property
End Class

''' <summary>
''' Each token is stored under its fully qualified name and, when it differs, under the name without
''' the module, so either spelling finds it.
''' </summary>
Public NotInheritable Class FullyQualifiedIdentifierIndexedCollection
	Inherits IdentifierIndexedCollection

	Public Overrides Overloads Sub Add(ByVal t As IdentifierToken)
		Dim fullyQualifiedName As String = t.FullyQualifiedName.ToUpper()
		Add(fullyQualifiedName, t)

		' we have to add two versions of every method, one with the namespace/classname and one without
		' this is so unresolved references can be resolved in order to determine if they are overloaded
		If t.FullyQualifiedNameWithoutModule.ToUpper() <> fullyQualifiedName Then
			Add(t.FullyQualifiedNameWithoutModule.ToUpper(), t)
		End If
	End Sub
End Class
