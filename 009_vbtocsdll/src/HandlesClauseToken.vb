''' <summary>
''' Represents one entry of a Handles clause, such as button1.Click, and turns it into a statement
''' that attaches the handling Sub to the event. EventName reads the last term and VarName the
''' first. AddEventHandlerLine qualifies the name using the target terms of an assignment line. It
''' then emits "name += handler;" for C#, or call syntax for other targets, building the handler
''' from the definition when one is resolved.
''' </summary>
Public NotInheritable Class HandlesClauseToken
    Inherits IdentifierReferenceToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.new(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.new(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Function EventName() As String
        Return LastTerm.Text
    End Function

    Public Function VarName() As String
        Return FirstTerm.Text
    End Function

    Public Function AddEventHandlerLine(ByVal a As AssignmentLine) As String
        Dim codeName As String = ""
        Try
            Dim tc As TermCollection
            Try
                ' When the assignment's first token is not an identifier reference, the cast fails
                ' and an empty term list is used, so no prefix is found.
                tc = CType(a.FirstLogicalToken, IdentifierReferenceToken).Terms
            Catch e As Exception
                tc = New TermCollection
            End Try
            Dim prefix As String = ""
            codeName = Value
            ' Mid from position 8 skips the seven characters of "MyBase." and puts the target
            ' keyword in their place; "MyClass." is eight characters long, hence position 9.
            If codeName Like "MyBase.*" Then
                codeName = TargetMyBaseKeyword + "." + Mid(codeName, 8)
            ElseIf codeName Like "MyClass.*" Then
                codeName = TargetMyClassKeyword + "." + Mid(codeName, 9)
            Else
                Dim codeparts() As String = codeName.Split(".")
                Dim namePart As String
                Dim ix As Integer
                ' Finds the first part of the handled name that matches a term of the assignment
                ' target, case-insensitively. The terms before that term form the prefix. For a
                ' target a.b.c and "c.Click", prefix becomes "a.b" and the result is "a.b.c.Click".
                For Each namePart In codeparts
                    For ix = 0 To tc.ContentsCount - 1
                        If CType(tc(ix), Term).Text.ToUpper() = namePart.ToUpper() Then
                            Dim ik As Integer
                            For ik = 0 To ix - 1
                                prefix += "." + CType(tc(ik), Term)(IIf(ik = 0, True, False))
                            Next
                            If prefix Like ".*" Then
                                prefix = Mid(prefix, 2)
                            End If
                            GoTo foundit
                        End If
                    Next
                Next
            End If
foundit:

            If prefix <> "" Then
                codeName = prefix + "." + codeName
            End If
            If TargetLanguage = TargetLanguageType.JSharp Then
                ' For J#, the last part gains add_ and is called as a method: "a.b.Click" becomes
                ' "a.b.add_Click(" and the statement closes with ");". Other non-C# targets also
                ' use call syntax, but without add_.
                Dim codepart() As String = codeName.Split(".")
                codepart(UBound(codepart)) = "add_" + codepart(UBound(codepart))
                codeName = Join(codepart, ".")
            End If
            Dim swl As String
            If TargetLanguage = TargetLanguageType.CSharp Then
                swl = codeName + " += "
            Else
                swl = codeName + "("
            End If
            Dim dx As New DelegateTokenCollection
            dx.Add(SubLine.Name)
            ' Without a resolved definition, a handler object is created from the event name and
            ' "this." plus the Sub name; otherwise the definition builds the handler from the Sub
            ' name and the prefix.
            If Definition Is Nothing Then
                swl += EventHandlerClassCreation(EventName, "this." + CType(CType(LogicalLine, SubLine).Name, IdentifierToken).ToTargetLanguage)
            Else
                swl += Definition.TargetLanguageEventHandler(dx, prefix)
            End If
            If TargetLanguage = TargetLanguageType.CSharp Then
                swl += ";"
            Else
                swl += ");"
            End If
            Return swl
        Catch e As Exception
            HandleException(Project, e)
            Return codeName + " += " + EventHandlerClassCreation(EventName, "this." + CType(CType(LogicalLine, SubLine).Name, IdentifierToken).ToTargetLanguage) + ";"
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing when the owning line is not a Sub.
    ''' </summary>
    Public Function SubLine() As SubLine
        If LogicalLine.IsSubLine Then
            Return CType(LogicalLine, SubLine)
        End If
        Return Nothing
    End Function

End Class
