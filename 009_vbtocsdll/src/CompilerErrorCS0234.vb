Public NotInheritable Class CompilerErrorCS0234
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Overrides Function FixLine() As String

        Dim before As String = LineBeforeColumn()
        Dim after As String = LineAfterColumn()
        Dim v As String = Left(after, IdentifierLength(after))
        ' Known identifiers are mapped first, e.g. "Strings.Left" in any case becomes
        ' "Microsoft.VisualBasic.Strings.Left".
        Dim namespaceText As String = ChangeWellKnownIdentifier(v)

        If v <> namespaceText Then
            Fixed = True
            before = before + namespaceText + Mid(after, IdentifierLength(after) + 1)
            Return before
        End If

        ' The type name is looked for inside the identifier, first as ".Type", then as "Type.".
        Dim pos As Integer = InStr(v, "." + TypeName())
        If pos = 0 Then
            pos = InStr(v, TypeName() + ".")
        End If

        If pos > 0 AndAlso _
          Not IdentifierReferenceToken() Is Nothing Then

            ' The type name and one dot are removed, e.g. v "A.B.C" with type "B" gives pos 2,
            ' then "A" + ".C" = "A.C".
            namespaceText = Left(v, pos - 1) & Mid(v, pos + TypeName.Length + 1)
            ' The shortened name is used only if the line's reference token, found by class name,
            ' starts with it.
            If IdentifierReferenceToken.Value Like namespaceText & "*" Then
                'it's one of our namespaces - get rid of the type name after the dot
                Fixed = True
                Return LineBeforeColumn() & namespaceText & Mid(after, IdentifierLength(after) + 1)
            End If

        End If

        'If we are here, then we are dealing with a VB.NET namespace
        If after Like ClassName() & ".*" Then
            'just get rid of the classname before the dot
            Fixed = True
            ' Length + 2 starts just after the class name and its dot.
            before = before & Mid(after, ClassName().Length + 2)
            Return before
        End If

        'next, we try to get rid of the type name and try to change the identifier to the
        'namespace in VB.NET
        pos = InStr(v, "." + TypeName())
        If pos = 0 Then
            pos = InStr(v, TypeName() + ".")
        End If

        If pos > 0 Then
            namespaceText = Left(v, pos - 1) & Mid(v, pos + TypeName.Length + 1)

            ' This candidate is only offered as an alternative line, and the fix goes on.
            AddAvailableLine(LineBeforeColumn() & namespaceText & Mid(after, IdentifierLength(after) + 1))
        End If

        'drop the qualifier before the dot
        Dim before2 As String = LineBeforeColumn()
        ' A qualifier ending in "." just before the column is cut off, with its length taken from
        ' IdentifierLengthBackwords.
        If Right(before2, 1) = "." Then
            Dim size As Integer = IdentifierLengthBackwords(before2)
            before = Left(before2, before2.Length - size) + after
            Fixed = True
            Return before
        End If

        'It was added from an inherited or enclosing class
        'let's try to see if the namespace was supposed to be something else


        pos = InStr(after, ".")
        If pos > 0 Then
            ' Last resort: offer the line with the first dotted part removed, and leave the line
            ' itself unchanged.
            AddAvailableLine(before + Mid(after, pos + 1))
        End If

        Return MyBase.FixLine
    End Function

    Private Function IdentifierReferenceToken() As IdentifierReferenceToken
        Dim line As LogicalLine = LogicalLine()
        ' Without a logical line there are no tokens to search.
        If line Is Nothing Then Return Nothing

        For Each t As Token In line.Tokens.Contents
            ' The first identifier reference whose value starts with the class name, ignoring
            ' case, is returned.
            If t.IsIdentifierReferenceToken AndAlso _
              CType(t, IdentifierReferenceToken).Value.ToUpper Like ClassName.ToUpper & "*" Then
                Return CType(t, IdentifierReferenceToken)
            End If
        Next

        Return Nothing
    End Function

    Private Function ChangeWellKnownIdentifier(ByVal ident As String) As String
        'handle well known identifiers here

        If ident Like "System.IO.UTF8.*" Then
            ' e.g. "System.IO.UTF8.GetBytes" becomes "System.Text.UTF8Encoding.UTF8.GetBytes".
            Return Replace(ident, "System.IO", "System.Text.UTF8Encoding")
        End If

        ' Matching is case-insensitive. Unlisted identifiers come back unchanged.
        Select Case ident.ToUpper
            Case "STRINGS.REPLACE"
                Return "Microsoft.VisualBasic.Strings.Replace"

            Case "STRINGS.MID"
                Return "Microsoft.VisualBasic.Strings.Mid"

            Case "STRINGS.RIGHT"
                Return "Microsoft.VisualBasic.Strings.Right"

            Case "STRINGS.LEFT"
                Return "Microsoft.VisualBasic.Strings.Left"

            Case "MICROSOFT.VISUALBASIC.COMPATIBILITY.VB6.STRINGS.FORMAT"
                Return "Microsoft.VisualBasic.Compatibility.VB6.Support.Format"

        End Select

        Return ident

    End Function

    Private Function TypeName() As String
        Return ErrorTextWord(5)
    End Function

    Private Function ClassName() As String
        ' The class name is the error text's fourteenth word, and the type name is its fifth.
        Return ErrorTextWord(14)
    End Function

    Overrides Function ErrorNumber() As String
        Return "CS0234"
    End Function
End Class
