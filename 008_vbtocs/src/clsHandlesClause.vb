''' <summary>
''' Turns the entries of a Handles clause into event-subscription statements.
''' HandlesClauseTokenCollection holds a range of tokens taken from an existing collection, and each
''' HandlesClauseToken is an identifier reference to an event. AddEventHandlerLine qualifies that
''' event using the leading reference of an assignment line. It then emits "+=" in C#, or otherwise
''' a call, passing a handler built from the containing Sub's name.
''' </summary>
Public NotInheritable Class HandlesClauseTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
End Class

Public NotInheritable Class HandlesClauseToken
    Inherits IdentifierReferenceToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    ''' <summary>
    ''' EventName takes the last term of the reference, and VarName takes the first.
    ''' </summary>
    Public Function EventName() As String
        Return LastTerm.g
    End Function

    Public Function VarName() As String
        Return FirstTerm.g
    End Function

    Public Function AddEventHandlerLine(ByVal a As AssignmentLine) As String
        Dim result As String = ""
        Dim e As String = ""
        Dim accessorAdded As Boolean = False
        Try
            Dim ihct As TermCollection
            ' If the assignment's first token is not an identifier reference, the cast fails and
            ' an empty term list is used, so no qualifier is found.
            Try
                ihct = DirectCast(a.FirstLogicalToken, IdentifierReferenceToken).Terms
            Catch
                ihct = New TermCollection
            End Try

            Dim qualifier As String = ""

            ' MyBase. and MyClass. prefixes are replaced by the target language's keywords, with
            ' Mid skipping the 7 or 8 prefix characters.
            e = Me.Value
            If e Like "MyBase.*" Then
                e = TargetMyBaseKeyword & "." & Mid(e, 8)
            ElseIf e Like "MyClass.*" Then
                e = TargetMyClassKeyword & "." & Mid(e, 9)
            Else
                ' Each dot-separated part is compared, ignoring case, with the assignment's terms,
                ' and at the first match at position j the qualifier is built from terms 0 to j-1.
                ' For example, parts "btn" and "Click" checked against terms "frm" and "btn" match
                ' at j = 1, so only term 0 forms the qualifier.
                Dim found As Boolean = False
                For Each s As String In e.Split(New Char() {"."c})
                    For j As Integer = 0 To ihct.ContentsCount - 1
                        Dim m As String = CType(ihct(j), Term).g
                        If m.ToUpper() = s.ToUpper() Then
                            For k As Integer = 0 To j - 1
                                qualifier &= "." & CType(ihct(k), Term)(IIf(k = 0, True, False))
                            Next
                            If qualifier Like ".*" Then
                                qualifier = Mid(qualifier, 2)
                            End If
                            found = True
                            Exit For
                        End If
                    Next
                    If found Then Exit For
                Next
            End If

            If qualifier <> "" Then e = qualifier & "." & e
            ' For J#, the last part gets an "add_" prefix, so "btn.Click" becomes "btn.add_Click".
            ' accessorAdded stops the catch block from adding the prefix a second time.
            If TargetLanguage = TargetLanguageType.JSharp Then
                Dim part() As String = e.Split(New Char() {"."c})
                part(UBound(part)) = "add_" & part(UBound(part))
                e = Join(part, ".")
                accessorAdded = True
            End If

            Dim s1 As String
            ' C# produces "e += handler;", and any other target produces a call, "e(handler);".
            If TargetLanguage = TargetLanguageType.CSharp Then
                s1 = e & " += "
            Else
                s1 = e & "("
            End If

            Dim delTokenCollection As New DelegateTokenCollection()
            delTokenCollection.Add(SubLine.Name)

            If Definition Is Nothing Then
                ' if no subid then need to check for inherited handlers
                s1 &= EventHandlerClassCreation(EventName, "this." & DirectCast(DirectCast(LogicalLine, SubLine).Name, IdentifierToken).ToTargetLanguage())
            Else
                s1 &= Definition.TargetLanguageEventHandler(delTokenCollection, qualifier)
            End If

            If TargetLanguage = TargetLanguageType.CSharp Then
                s1 &= ";"
            Else
                s1 &= ");"
            End If

            result = s1
        Catch ex As Exception
            ' The exception is reported first. The fallback then rebuilds the statement from e as
            ' it stood at the failure, using EventHandlerClassCreation with the containing Sub's
            ' name.
            HandleException(Project, ex)
            ' On any failure the fallback uses the subscription form of the target language.
            If TargetLanguage = TargetLanguageType.CSharp Then
                result = e & " += " & EventHandlerClassCreation(EventName, "this." & DirectCast(DirectCast(LogicalLine, SubLine).Name, IdentifierToken).ToTargetLanguage()) & ";"
            Else
                If Not accessorAdded Then
                    Dim part() As String = e.Split(New Char() {"."c})
                    part(UBound(part)) = "add_" & part(UBound(part))
                    e = Join(part, ".")
                End If
                result = e & "(" & EventHandlerClassCreation(EventName, "this." & DirectCast(DirectCast(LogicalLine, SubLine).Name, IdentifierToken).ToTargetLanguage()) & ");"
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Returns the line holding this token when it is a Sub declaration, and otherwise Nothing.
    ''' </summary>
    Public Function SubLine() As SubLine
        If LogicalLine.IsSubLine() Then
            Return DirectCast(LogicalLine, SubLine)
        Else
            Return Nothing
        End If
    End Function
End Class
