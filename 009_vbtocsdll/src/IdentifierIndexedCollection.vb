''' <summary>
''' Groups identifier tokens by an upper-cased name key, each key holding a collection of same-named
''' tokens. Add builds the key and never stores the key "ME". ResolveTerm looks up a term,
''' optionally under a namespace, and lets the matching group decide. MethodsNamed and
''' OverridableMethodNamed filter a group down to the routine lines its tokens belong to.
''' </summary>
Public Class IdentifierIndexedCollection
    Inherits VBConverterIndexedObjectCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overridable Overloads Sub Add(ByVal t As IdentifierToken)
        ' The key drops square brackets and TargetSpecialChar, so "[Error]" and "Error" share the
        ' key "ERROR".
        Dim key As String = Replace(Replace(t.Value.ToUpper, "[", ""), "]", "")
        key = Replace(key, TargetSpecialChar, "")
        Add(key, t)
    End Sub

    Protected Overridable Overloads Sub Add(ByVal key As String, ByVal t As IdentifierToken)
        ' Me is never indexed. The first token under a new key creates its group, and later tokens
        ' join that group.
        If key.ToUpper = "ME" Then Exit Sub
        If Not Me(key) Then
            MyBase.Add(key, New SameNamedIdentifierTokenCollection)
        End If

        CType(MyBase.Item(key), SameNamedIdentifierTokenCollection).Add(t)
    End Sub

    Overloads ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal namespaceString As String = "") As Boolean
        Get
            Dim s As String = term.Text.ToUpper
            ' A namespace is prefixed unless the term already equals it, giving a key such as
            ' "NS.NAME".
            If namespaceString <> "" Then
                If s <> namespaceString.ToUpper Then
                    s = namespaceString.ToUpper + "." + s
                End If
            End If
            If Not Me(s) Then
                ' A name ending in EventHandler falls back to its base name: twelve characters are
                ' cut, so "ClickEventHandler" is looked up as "CLICK".
                If s Like "*EVENTHANDLER" Then
                    s = Left(s, s.Length - 12)
                    If Not Me(s) Then
                        Return False
                    End If
                Else
                    Return False
                End If
            End If
            Dim colln As SameNamedIdentifierTokenCollection = CType(Item(s), SameNamedIdentifierTokenCollection)
            Return colln(term)
        End Get
    End Property

    ''WELL: this is a bit odd... but the IdentifierIndexedCollection
    ''is also acting as a method collection (the idea being that
    ''you'll only collect methods OR pure identifiers in the collection)
    ReadOnly Property MethodsNamed(ByVal name As String) As LogicalLineCollection
        Get
            ' Only upper-casing is applied here, not the bracket stripping that Add uses. Returns
            ' Nothing for an unknown name, but an empty collection when the name exists with no
            ' routine lines.
            Dim key As String = name.ToUpper
            If Not Me(key) Then Return Nothing
            Dim colln As SameNamedIdentifierTokenCollection = CType(Item(key), SameNamedIdentifierTokenCollection)
            Dim lc As LogicalLineCollection
            lc = New LogicalLineCollection
            Dim tt As Token
            For Each tt In colln.Contents
                If tt.LogicalLine.IsRoutineLineAbstract Then
                    Dim x As RoutineLineAbstract = CType(tt.LogicalLine, RoutineLineAbstract)
                    lc.Add(x)
                End If
            Next
            Return lc
        End Get
    End Property

    ReadOnly Property OverridableMethodNamed(ByVal name As String) As RoutineLineAbstract
        Get
            Dim key As String = name.ToUpper
            If Not Me(key) Then Return Nothing
            Dim colln As SameNamedIdentifierTokenCollection = CType(Item(key), SameNamedIdentifierTokenCollection)
            Dim tt As Token
            ' Returns the first routine line, in group order, that is Overridable or MustOverride,
            ' or Nothing when there is none.
            For Each tt In colln.Contents
                If tt.LogicalLine.IsRoutineLineAbstract Then
                    Dim x As RoutineLineAbstract = CType(tt.LogicalLine, RoutineLineAbstract)
                    If x.IsOverridable OrElse x.IsMustOverride Then
                        Return x
                    End If
                End If
            Next
            Return Nothing
        End Get
    End Property

End Class
