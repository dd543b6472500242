' Tries a sequence of rewrites for a C# type or namespace name that was not found. The name is
' word 5 of the error text. The line is split at the error column into a prefix and a suffix that
' starts with the name. Early steps fix spelling, MyBase and import aliases. A shared table of
' error texts then lets the remaining steps run only on the first occurrence of each message. Some
' steps return a finished line, others only register alternatives with AddAvailableLine. Two
' helpers find the identifier reference token whose first or last term matches the name.
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0246
    Inherits CompilerError

    Public Shared ErrorTextTable As New Hashtable

    Public Sub New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As vbtocs.VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        Dim prefix As String
        Dim suffix As String
        Dim safeline As String
        Dim newLine As String
        Dim ident As String
        Dim fixedident As String
        Dim newline2 As String
        Dim tidr As IdentifierReferenceToken
        Dim ll As vbtocs.LogicalLine

        prefix = LineBeforeColumn()
        suffix = LineAfterColumn()
        safeline = LineBeforeColumn()
        ' A leading "@" on the name is stripped and the rest of the suffix kept.
        If suffix.Length > 0 AndAlso Left(suffix, 1) = "@" Then
            Fixed = True
            Return prefix & Right(suffix, suffix.Length - 1)
        End If

        'confuse System.String with String
        If LogicalLine() IsNot Nothing Then
            Dim nPos As Integer
            ' The name is looked up case-insensitively in the logical line's source text. If that
            ' text spells it differently, that spelling is used. For TypeName "string" and source
            ' "String", the suffix "string s;" becomes "String s;".
            nPos = InStr(LogicalLine.Text.ToUpper, TypeName.ToUpper)
            If nPos > 0 Then
                Dim caseFixedTypeName As String
                caseFixedTypeName = Mid(LogicalLine.Text, nPos, TypeName.Length)
                If caseFixedTypeName <> TypeName Then
                    newline2 = safeline & caseFixedTypeName & Mid(suffix, TypeName.Length + 1)
                    Fixed = True
                    Return newline2
                End If
            End If
        End If


        'mybase
        If TypeName = "MyBase" Then
            Fixed = True
            Return prefix & "base" & Right(suffix, suffix.Length - TypeName.Length)
        End If

        'consider imports name like System.Windows.Forms.Form aliasing to ImportsNameAsRedefined
        For Each importDef As ImportDefinition In VBFile.ImportDefinitions.Contents
            If importDef.AliasName IsNot Nothing Then
                ' An import alias matching the name in any case is replaced by the full imported
                ' type name, keeping what follows the name.
                If DirectCast(importDef.AliasName, IdentifierToken).Value.ToUpper = TypeName.ToUpper Then
                    newline2 = safeline & importDef.TypeNameString & Mid(suffix, TypeName.Length + 1)
                    Fixed = True
                    Return newline2
                End If
            End If
        Next

        'already done repeatedly
        If ErrorTextTable.ContainsKey(ErrorText()) Then
            Return MyBase.FixLine()
        Else
            ErrorTextTable.Add(ErrorText(), Nothing)
        End If

        Fixed = True
        ident = ModMain.IdentifierStartingAt(suffix)
        ' FixWellKnownCase returns an empty string when it has no mapping.
        fixedident = FixWellKnownCase(ident)
        If fixedident <> "" Then
            Fixed = True
            newline2 = safeline & fixedident & Mid(suffix, ident.Length + 1)
            Return newline2
        End If
        ' A suffix starting with a lowercase letter, other than a "with_" name, gets
        ' ModMain.ChangeCase applied. That line is returned only if TargetLine.UsedLines does not
        ' already hold it. Otherwise the later steps continue with Fixed still set.
        If Char.IsLower(Left(suffix, 1).ToCharArray()(0)) AndAlso Not suffix Like "with_*" Then
            Fixed = True
            newline2 = prefix & ModMain.ChangeCase(suffix)
            If Not TargetLine.UsedLines.ContainsKey(newline2) Then
                Return newline2
            End If
        End If

        ' Inside a property setter, a differently cased "Value" becomes the lowercase "value"
        ' parameter name.
        If TypeName.ToUpper = "VALUE" AndAlso TypeName <> "value" AndAlso Not IsNothing(TargetLine.LogicalLine) AndAlso Not IsNothing(TargetLine.LogicalLine.ContainingPropertySetLine) Then
            Fixed = True
            Return prefix & "value" & Right(suffix, suffix.Length - TypeName.Length)
        End If


        'suffix with "."
        If Mid(suffix, TypeName.Length + 1, 1) = "." AndAlso Not suffix Like "with_*" Then
            newline2 = prefix & Right(suffix, suffix.Length - TypeName.Length - 1)
            AddAvailableLine(newline2)
        End If

        'Called deleted imports names
        If Not IsNothing(VBFile()) Then
            tidr = IdentifierReferenceToken()
            If Not IsNothing(tidr) Then
                ' The token's value is overwritten on each attempt, and put back after the loop
                ' when nothing resolves.
                Dim originalValue As String = DirectCast(tidr, IdentifierToken).Value
                For Each name As String In VBFile.DeletedImportNames
                    DirectCast(tidr, IdentifierToken).Value = name & "." & TypeName
                    tidr.ResolveIdentifier(False)
                    If tidr.IsResolvedIdentifier Then
                        Fixed = True
                        newLine = prefix & DirectCast(tidr, IdentifierToken).Value & Right(suffix, suffix.Length - TypeName.Length)
                        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Term_qualified_with_deleted_using_name)
                        Return newLine
                    End If
                Next
                ' ResolveIdentifier is run again after the restore so the token's resolution
                ' matches its original value and not the last name tried.
                If DirectCast(tidr, IdentifierToken).Value <> originalValue Then
                    DirectCast(tidr, IdentifierToken).Value = originalValue
                    tidr.ResolveIdentifier(False)
                End If
            End If
        End If

        ll = TargetLine.LogicalLine
        ' An Imports line whose name cannot be found is commented out whole.
        If Not IsNothing(ll) AndAlso ll.IsImportsLine Then
            Fixed = True
            Return "//" & LineText()
        End If

        If TypeName.ToUpper = "CONSOLE" AndAlso TypeName <> "Console" Then
            Fixed = True
            Return prefix & "Console" & Right(suffix, suffix.Length - TypeName.Length)
        End If

        If TypeName = "EventHandler" Then
            newLine = prefix & "System." & suffix
            Fixed = True
            Return newLine
        End If

        ' Fixed is cleared here because the earlier steps set it. After this point, only the
        ' last-term path below or the base fix decides it.
        Fixed = False
        If IdentifierReferenceToken() IsNot Nothing Then
            newline2 = prefix & IdentifierReferenceToken.FullyQualifiedNameWithoutModule & Right(suffix, suffix.Length - TypeName.Length)
            AddAvailableLine(newline2)
        End If

        If IdentifierReferenceToken() IsNot Nothing AndAlso IdentifierReferenceToken.Definition IsNot Nothing Then
            ' The definition's full name has "..ctor" removed, so a constructor reference yields
            ' its type name.
            newline2 = prefix & Replace(IdentifierReferenceToken.Definition.FullName, "..ctor", "") & Right(suffix, suffix.Length - TypeName.Length)
            AddAvailableLine(newline2)
        End If

        '"System.String", etcs...
        tidr = IdentifierReferenceTokenMatchLastTerm()
        If tidr IsNot Nothing Then
            Dim idef As IIdentifierDefinition
            idef = tidr.LastTerm.Definition
            If idef IsNot Nothing Then
                newline2 = prefix & idef.FullName & Right(suffix, suffix.Length - TypeName.Length)
                AddAvailableLine(newline2)
            End If
        End If

        ' The line with the matched token's own value is both offered and returned as the fix.
        If tidr IsNot Nothing Then
            newLine = prefix & DirectCast(tidr, IdentifierToken).Value & Right(suffix, suffix.Length - TypeName.Length)
            AddAvailableLine(newLine)
            Fixed = True
            Return newLine
        End If
        Return MyBase.FixLine()
    End Function
    ''' <summary>
    ''' Maps a known short or mis-cased name to its full form, comparing in upper case. On a using
    ''' statement the namespace forms are tried first. "ComponentModel." and "Xml." names get
    ''' "System." prefixed with their own casing. An empty string means no mapping.
    ''' </summary>
    Private Function FixWellKnownCase(ByVal identifier As String) As String
        Dim u As String
        u = identifier.ToUpper
        If TargetLine IsNot Nothing AndAlso TargetLine.IsUsingStatement() Then
            Select Case u
                Case "DRAWING" : Return "System.Drawing"
                Case "WINDOWS.FORMS" : Return "System.Windows.Forms"
                Case "FORMS" : Return "System.Windows.Forms"
            End Select
        End If

        If u Like "COMPONENTMODEL.*" Then Return "System." & identifier
        If u Like "XML.*" Then Return "System." & identifier

        Select Case u
            Case "VB.LEFT" : Return "Strings.Left"
            Case "VB.RIGHT" : Return "Strings.Right"
            Case "VB.TRIM" : Return "Strings.Trim"
            Case "VB.MID" : Return "Strings.Mid"
            Case "VB.REPLACE" : Return "Strings.Replace"
            Case "VB.INSTR" : Return "Strings.InStr"
            Case "WINDOWS.FORMS" : Return "System.Windows.Forms"
            Case "WINDOWS.FORMS.FORM" : Return "System.Windows.Forms.Form"
            Case "FORMS.FORM" : Return "System.Windows.Forms.Form"
            Case "FORM" : Return "System.Windows.Forms.Form"
            Case "COMPONENTMODEL" : Return "System.ComponentModel"
            Case "DATE" : Return "DateTime"
        End Select
        Return ""
    End Function
    ''' <summary>
    ''' Returns the first identifier reference token on the target line's logical line whose first
    ''' term equals TypeName, ignoring case. It returns Nothing when there is no logical line or on
    ''' any exception, which ModMain.HandleException receives.
    ''' </summary>
    Public Function IdentifierReferenceToken() As IdentifierReferenceToken
        Try
            Dim ll As vbtocs.LogicalLine
            ll = TargetLine.LogicalLine
            If IsNothing(ll) Then
                Return Nothing
            End If
            Dim upperTypeName As String
            upperTypeName = Me.TypeName.ToUpper
            'GENERIC
            For Each tid As IdentifierReferenceToken In ll.IdentifierReferenceTokens.Contents
                If tid.FirstTerm.Identifier.ToUpper = upperTypeName Then
                    Return tid
                End If
            Next
        Catch e As Exception
            ModMain.HandleException(e)
            Return Nothing
        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' Same search as IdentifierReferenceToken, but matching the last term of each token.
    ''' </summary>
    Public Function IdentifierReferenceTokenMatchLastTerm() As IdentifierReferenceToken
        Try
            Dim ll As vbtocs.LogicalLine
            ll = TargetLine.LogicalLine
            If ll Is Nothing Then
                Return Nothing
            End If
            Dim upperTypeName As String
            upperTypeName = Me.TypeName.ToUpper
            'GENERIC
            For Each tid As IdentifierReferenceToken In ll.IdentifierReferenceTokens.Contents
                If tid.LastTerm.Identifier.ToUpper = upperTypeName Then
                    Return tid
                End If
            Next
        Catch e As Exception
            ModMain.HandleException(e)
            Return Nothing
        End Try

        Return Nothing
    End Function

    Private Function TypeName() As String
        Return ErrorTextWord(5)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0246"
    End Function

End Class
