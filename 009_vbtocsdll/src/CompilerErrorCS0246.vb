''' <summary>
''' Repairs a line where the C# compiler could not find a type or namespace name by trying a fixed
''' sequence of rewrites and returning the first one that applies. The unknown name is word 5 of the
''' error text, and most rewrites splice a replacement between the text before the error column and
''' the text after it. Candidates that are not returned are offered through AddAvailableLine. The
''' shared ErrorTextTable lets only the first error with a given message text reach the later
''' rewrites; repeats fall back to the base FixLine.
''' </summary>
Public NotInheritable Class CompilerErrorCS0246
    Inherits CompilerError
    ''' <summary>
    ''' Shared by all instances and never cleared here; keys are error texts already handled past
    ''' the early checks, and values are always Nothing.
    ''' </summary>
    Public Shared ErrorTextTable As New System.Collections.Hashtable

    Public Sub New()

    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim lineBefore As String = LineBeforeColumn()
        Dim lineAfter As String = LineAfterColumn()
        Dim aliasedLine As String
        Dim curLine2 As String = LineBeforeColumn()
        ' A leading @ is dropped from the text after the column, e.g. '@Foo x' becomes 'Foo x'.
        If lineAfter.Length > 0 AndAlso Left(lineAfter, 1) = "@" Then
            Fixed = True
            Return lineBefore & Right(lineAfter, lineAfter.Length - 1)
        End If

        ' The logical source line is searched without regard to case; if its spelling of the name
        ' differs from the error's, the source spelling replaces it, e.g. error name 'myType' with
        ' source 'MyType' yields '...MyType...'.
        If LogicalLine() IsNot Nothing Then
            Dim pos As Integer = InStr(LogicalLine.Text.ToUpper(), TypeName.ToUpper())
            If pos > 0 Then

                Dim realTypeName As String = Mid(LogicalLine.Text(), pos, TypeName.Length)
                If realTypeName <> TypeName() Then
                    Dim newLine As String = curLine2 + realTypeName + Mid(lineAfter, TypeName.Length + 1)
                    Fixed = True
                    Return newLine
                End If
            End If

        End If

        ' MyBase becomes base; Right(...) drops the name's length from the text after the column.
        If TypeName() = "MyBase" Then
            Fixed = True
            Return lineBefore & "base" & Right(lineAfter, lineAfter.Length - TypeName.Length)
        End If

        ' An Imports alias equal to the name, ignoring case, is replaced by the full type name it
        ' stands for.
        For Each imp As ImportDefinition In VBFile.ImportDefinitions.Contents
            If imp.AliasName IsNot Nothing AndAlso imp.AliasName.Value.ToUpper() = TypeName.ToUpper() Then
                aliasedLine = curLine2 & imp.TypeNameString & Mid(lineAfter, TypeName.Length + 1)
                Fixed = True
                Return aliasedLine
            End If
        Next

        If ErrorTextTable.ContainsKey(ErrorText) Then
            Return MyBase.FixLine()
        End If
        ' The text is recorded before any later rewrite is tried, so even if nothing below
        ' succeeds, a later error with the same text goes straight to the base. Fixed stays True
        ' unless reset further down.
        ErrorTextTable.Add(ErrorText, Nothing)
        Fixed = True


        ' FixWellKnownCase returns "" when it has no mapping for the identifier at the column.
        Dim ident As String = IdentifierStartingAt(lineAfter)
        Dim newValue As String = FixWellKnownCase(ident)
        If newValue <> "" Then
            Fixed = True
            Return curLine2 + newValue + Mid(lineAfter, ident.Length + 1)
        ElseIf Char.IsLower(Left(lineAfter, 1).ToCharArray()(0)) AndAlso Not lineAfter Like "with_*" Then
            Fixed = True
            Dim changedLine As String = lineBefore & ChangeCase(lineAfter)
            If Not TargetLine.UsedLines.ContainsKey(changedLine) Then
                Return changedLine
            End If

        End If
        ' Value spelled in any case other than all lowercase becomes value, but only inside a
        ' property setter.
        If (TypeName.ToUpper() = "VALUE") AndAlso TypeName() <> "value" Then
            Dim l As LogicalLine = TargetLine.LogicalLine
            If Not IsNothing(l) AndAlso Not IsNothing(l.ContainingPropertySetLine) Then
                Fixed = True
                Return lineBefore & "value" & Right(lineAfter, lineAfter.Length - TypeName.Length)
            End If
        End If
        ' When the name is followed by a dot, the line with the name and the dot removed is
        ' offered as a candidate, e.g. 'Foo.Bar x' gives 'Bar x'.
        If Mid(lineAfter, TypeName.Length + 1, 1) = "." AndAlso Not lineAfter Like "with_*" Then
            Dim importLine As String = lineBefore & Right(lineAfter, lineAfter.Length - TypeName.Length - 1)
            AddAvailableLine(importLine)
        End If

        If Not IsNothing(VBFile()) Then
            Dim identifier As IdentifierReferenceToken = IdentifierReferenceToken()
            If Not IsNothing(identifier) Then
                ' Each deleted import name is tried as a qualifier. identifier.Value is put
                ' back when none resolves.
                Dim originalValue As String = identifier.Value
                ' The first deleted import name that resolves wins, and a note is added.
                For Each deletedName As String In VBFile.DeletedImportNames
                    identifier.Value = deletedName & "." & TypeName()
                    identifier.ResolveIdentifier(False)
                    If identifier.IsResolvedIdentifier Then
                        Fixed = True
                        Dim resolvedLine As String = lineBefore & identifier.Value & Right(lineAfter, lineAfter.Length - TypeName.Length)
                        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Term_qualified_with_deleted_using_name)
                        Return resolvedLine
                    End If
                Next
                identifier.Value = originalValue

            End If

        End If

        Dim l2 As LogicalLine = TargetLine.LogicalLine
        ' A line that is an Imports line is commented out whole.
        If Not IsNothing(l2) AndAlso l2.IsImportsLine Then
            Fixed = True
            Return "//" & LineText
        End If

        ' Any other casing of Console is corrected to Console.
        If TypeName.ToUpper = "CONSOLE" AndAlso TypeName <> "Console" Then
            Fixed = True
            Return lineBefore & "Console" & Right(lineAfter, lineAfter.Length - TypeName.Length)

        End If

        If TypeName = "EventHandler" Then
            Dim nl As String = lineBefore & "System." & lineAfter
            Fixed = True
            Return nl
        End If

        ' From here on, Fixed is cleared. The blocks below only offer candidates built from the
        ' token's fully qualified name, and from its definition's full name with "..ctor" removed.
        Fixed = False
        If Me.IdentifierReferenceToken IsNot Nothing Then
            Dim nm As String = lineBefore & Me.IdentifierReferenceToken.FullyQualifiedNameWithoutModule & Right(lineAfter, lineAfter.Length - TypeName.Length)
            AddAvailableLine(nm)
        End If
        If Me.IdentifierReferenceToken IsNot Nothing AndAlso Me.IdentifierReferenceToken.Definition IsNot Nothing Then
            Dim nm As String = lineBefore & Replace(Me.IdentifierReferenceToken.Definition.FullName, "..ctor", "") & Right(lineAfter, lineAfter.Length - TypeName.Length)
            AddAvailableLine(nm)
        End If

        ' This token is matched by its last term rather than its first, e.g. the name Bar matches
        ' A.B.Bar.
        Dim idTokenMatchLastTerm As IdentifierReferenceToken = IdentifierReferenceTokenMatchLastTerm()
        If idTokenMatchLastTerm IsNot Nothing Then
            Dim def As IIdentifierDefinition = idTokenMatchLastTerm.LastTerm.Definition
            If Not def Is Nothing Then
                Dim nm As String = lineBefore & def.FullName & Right(lineAfter, lineAfter.Length - TypeName.Length)
                AddAvailableLine(nm)
            End If
        End If


        ' Only this branch returns a line built from the last-term match, using the token's whole
        ' Value.
        If Not idTokenMatchLastTerm Is Nothing Then
            Dim nm As String = lineBefore & idTokenMatchLastTerm.Value & Right(lineAfter, lineAfter.Length - TypeName.Length)
            AddAvailableLine(nm)
            Fixed = True
            Return nm
        End If

        Return MyBase.FixLine()
    End Function
    ''' <summary>
    ''' Maps a few known names to their C# forms, ignoring case, and returns "" when none matches.
    ''' Inside a using statement, Drawing and Forms get System prefixes. ComponentModel.* and Xml.*
    ''' get System. prepended, keeping the original casing. VB.Left and similar become Strings
    ''' members, and Date becomes DateTime.
    ''' </summary>
    Private Function FixWellKnownCase(ByVal identifier As String) As String
        Dim upperIdentifier As String = identifier.ToUpper()
        If Not TargetLine Is Nothing AndAlso TargetLine.IsUsingStatement() Then
            Select Case upperIdentifier
                Case "DRAWING"
                    Return "System.Drawing"
                Case "WINDOWS.FORMS"
                    Return "System.Windows.Forms"
                Case "FORMS"
                    Return "System.Windows.Forms"
            End Select
        End If
        If upperIdentifier Like "COMPONENTMODEL.*" Then
            Return "System." & identifier
        End If
        If upperIdentifier Like "XML.*" Then
            Return "System." & identifier
        End If
        Select Case upperIdentifier
            Case "VB.LEFT"
                Return "Strings.Left"
            Case "VB.RIGHT"
                Return "Strings.Right"
            Case "VB.TRIM"
                Return "Strings.Trim"
            Case "VB.MID"
                Return "Strings.Mid"
            Case "VB.REPLACE"
                Return "Strings.Replace"
            Case "VB.INSTR"
                Return "Strings.InStr"
            Case "WINDOWS.FORMS"
                Return "System.Windows.Forms"
            Case "WINDOWS.FORMS.FORM"
                Return "System.Windows.Forms.Form"
            Case "FORMS.FORM"
                Return "System.Windows.Forms.Form"
            Case "FORM"
                Return "System.Windows.Forms.Form"
            Case "COMPONENTMODEL"
                Return "System.ComponentModel"
            Case "DATE"
                Return "DateTime"
        End Select
        Return ""

    End Function
    ''' <summary>
    ''' Returns the first identifier token on the logical line whose first term equals the name,
    ''' ignoring case. It returns Nothing when there is no logical line, no match, or an exception,
    ''' which is passed to ModMain.HandleException. It rescans the line on each call.
    ''' </summary>
    Public Function IdentifierReferenceToken() As IdentifierReferenceToken
        Try
            Dim l As LogicalLine = TargetLine.LogicalLine
            If IsNothing(l) Then Return Nothing
            Dim tn As String = TypeName.ToUpper
            Dim ilist As System.Collections.ArrayList = l.IdentifierReferenceTokens.Contents
            For Each identifier As IdentifierReferenceToken In ilist
                If identifier.FirstTerm().Text.ToUpper() = tn Then
                    Return identifier
                End If
            Next
            Return Nothing

        Catch ex As Exception
            ModMain.HandleException(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Same as IdentifierReferenceToken, but compares each token's last term.
    ''' </summary>
    Public Function IdentifierReferenceTokenMatchLastTerm() As IdentifierReferenceToken
        Try
            Dim l As LogicalLine = TargetLine.LogicalLine
            If l Is Nothing Then Return Nothing
            Dim tn As String = TypeName.ToUpper
            Dim ilist As System.Collections.ArrayList = l.IdentifierReferenceTokens.Contents
            For Each identifier As IdentifierReferenceToken In ilist
                If identifier.LastTerm.Text.ToUpper() = tn Then
                    Return identifier
                End If

            Next
            Return Nothing

        Catch ex As Exception
            ModMain.HandleException(ex)
            Return Nothing
        End Try
    End Function


    Private Function TypeName() As String
        Return ErrorTextWord(5)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0246"
    End Function
End Class
