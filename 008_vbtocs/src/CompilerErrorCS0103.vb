''' <summary>
''' Fixes CS0103, an unknown name, by rewriting the identifier at the error column.
''' FixWellKnownIdentifiers runs first and maps setter 'value' spellings and common VB runtime names
''' to their C# forms. Otherwise the matching VB identifier token is resolved, and the line gets the
''' definition's full name or has call parentheses turned into index brackets. As a last resort, the
''' identifier's first letter has its case changed. AddVbIdnetifierAsAvailable offers the line with
''' the VB token's own spelling as an alternative on both paths that follow the second resolution.
''' </summary>
Public NotInheritable Class CompilerErrorCS0103
    Inherits CompilerError
    'CS0103: The name `lockObjc' does not exist in the class [` m_ObjectPool'].
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Private Function FixWellKnownIdentifiers(ByRef newLine As String) As Boolean
        ' The name defaultInstance on a line whose text is just 'InitializeComponent()' blanks the
        ' whole line.
        If Name() = "defaultInstance" AndAlso LogicalLine().Text.Trim = "InitializeComponent()" Then
            newLine = ""
            Return True
        End If
        Dim newReference As String
        ' Inside a property setter, any other casing of 'value', such as 'Value', becomes the
        ' lowercase C# keyword.
        If Name.ToUpper = "VALUE" AndAlso Name <> "value" Then
            Dim ll As LogicalLine = TargetLine.LogicalLine
            If ll IsNot Nothing Then
                If Not ll.ContainingPropertySetLine Is Nothing Then
                    newReference = "value"
                    GoTo HasNewReference
                End If
            End If
        End If
        Dim nameAfterColumn As String = LineAfterColumn()
        ' 'value()' in a setter loses its empty brackets: the seven characters are swapped for
        ' 'value'.
        If StrLike(nameAfterColumn, "value()*") Then
            Dim ll As LogicalLine = TargetLine.LogicalLine
            If ll IsNot Nothing Then
                If Not ll.ContainingPropertySetLine Is Nothing Then
                    newLine = LineBeforeColumn() & "value" & Right(nameAfterColumn, nameAfterColumn.Length - 7)
                    Return True
                End If
            End If

        End If

        ' VB runtime members are matched case-insensitively on the whole name and qualified, e.g.
        ' 'Left' becomes 'Strings.Left'.
        Select Case Name.ToUpper
            Case "ISNUMERIC"
                newReference = "Information.IsNumeric"
            Case "ISDATE"
                newReference = "Information.IsDate"
            Case "REPLACE"
                newReference = "Strings.Replace"
            Case "LEFT"
                newReference = "Strings.Left"
            Case "LEN"
                newReference = "Strings.Len"
            Case "LCASE"
                newReference = "Strings.LCase"
            Case "PARSE"
                newReference = "System.Enum.Parse"
            Case "UCASE"
                newReference = "Strings.UCase"
            Case "TRIM"
                newReference = "Strings.Trim"
            Case "MID"
                newReference = "Strings.Mid"
            Case "RIGHT"
                newReference = "Strings.Right"
            Case "MSGBOX"
                newReference = "Interaction.MsgBox"
            Case "IIF"
                newReference = "Interaction.IIf"
            Case "CONSOLE"
                newReference = "Console"
            Case "WRITELINE"
                newReference = "Console.WriteLine"
            Case "READLINE"
                newReference = "Console.ReadLine"

            Case Else
                ' Other names starting with 'vb' in any case become VB constants, e.g. 'vbCrLf'
                ' becomes 'Microsoft.VisualBasic.Constants.vbCrLf'; any other name is not handled
                ' here.
                If StrLike(Name.ToUpper, "VB*") Then
                    newReference = "Microsoft.VisualBasic.Constants." & Name
                Else
                    Return False
                End If
        End Select
HasNewReference:
        ' The new reference replaces only the identifier's length at the column, and the rest of
        ' the line is kept.
        newLine = MakeNewLineFromNewIdentifier(newReference)
        Return True

    End Function
    Public Overrides Function FixLine() As String
        Dim newLine As String = ""
        Dim colAfter As String = LineAfterColumn()
        If FixWellKnownIdentifiers(newLine) Then
            Me.Fixed = True
            Return newLine
        End If

        Dim vbIdentifier As IdentifierReferenceToken = IdentifierReferenceToken()
        Dim ldid As IIdentifierDefinition
        Dim newReference As String
        If Not (vbIdentifier Is Nothing) Then
            ' A definition whose full name differs from the error's name is used here only when
            ' that full name equals one of the file's deleted import names joined to the name,
            ' e.g. 'System.IO' and 'File' giving 'System.IO.File'.
            vbIdentifier.ResolveIdentifier(False)
            ldid = vbIdentifier.Definition()
            If Not ldid Is Nothing Then
                newReference = ldid.FullName
                If newReference <> Name() AndAlso VBFile() IsNot Nothing Then
                    For Each importName As String In VBFile.DeletedImportNames
                        If newReference = importName & "." & Name() Then
                            GoTo IdentifierIsCorrect
                        End If
                    Next
                End If
            End If
        End If


        ' A name followed directly by '(' is treated as an indexer, so 'arr(i) = 1;' becomes
        ' 'arr[i] = 1;'. The Mid statement overwrites single characters in place, and if no
        ' matching ')' is found, the '[' change is dropped along with colAfter.
        If colAfter.Length > Name.Length AndAlso Mid(colAfter, Name.Length + 1, 1) = "(" Then
            Mid(colAfter, Name.Length + 1, 1) = "["
            Dim pos As Integer = FindMatchingRightParen(colAfter, Name.Length)
            If pos <> -1 Then
                Mid(colAfter, pos + 1, 1) = "]"
                Me.Fixed = True
                Return LineBeforeColumn() & colAfter
            End If
        End If
        vbIdentifier = IdentifierReferenceToken() 'we don't know why, but we get an error if we don't call it twice
        If Not (vbIdentifier Is Nothing) Then
            vbIdentifier.ResolveIdentifier(False) 'try to resolve again
            ldid = vbIdentifier.Definition()

            If Not ldid Is Nothing Then

                newReference = ldid.FullName
                ' A full name that differs from the error's name counts as resolved.
                If newReference <> Name() Then
                    'problem resolved 
                    AddVbIdnetifierAsAvailable()
                    GoTo IdentifierIsCorrect
                End If

            End If
        End If

        ' Still unresolved: the alternative line is recorded, and the returned line only has its
        ' first letter's case changed by ModMain.ChangeCaseFirstLetter.
        AddVbIdnetifierAsAvailable()
        newLine = LineBeforeColumn() & ModMain.ChangeCaseFirstLetter(LineAfterColumn())
        Me.Fixed = True
        Return newLine

IdentifierIsCorrect:
        ' Reached from the deleted-import check or the second resolution, with newReference
        ' holding the definition's full name.
        newLine = MakeNewLineFromNewIdentifier(newReference)

        Me.Fixed = True
        Return newLine
    End Function

    ''' <summary>
    ''' Builds a line in which the identifier at the column is replaced by the VB token's Value and
    ''' offers it as an alternative; it does nothing when no token matches.
    ''' </summary>
    Private Sub AddVbIdnetifierAsAvailable()
        Dim vbIdentifier As IdentifierReferenceToken = IdentifierReferenceToken()
        Dim col As String = LineAfterColumn()
        If Not (vbIdentifier Is Nothing) Then
            Dim identifier As String = vbIdentifier.Value
            Dim newLine As String = LineBeforeColumn() & identifier & Mid(col, IdentifierLength(col) + 1)
            Me.AddAvailableLine(newLine)
        End If

    End Sub

    Private Function MakeNewLineFromNewIdentifier(ByVal newIdent As String) As String
        Dim col As String = LineAfterColumn()
        Dim newLine As String
        newLine = LineBeforeColumn() & newIdent & Mid(col, IdentifierLength(col) + 1)
        Return newLine
    End Function

    ''' <summary>
    ''' Compares the last dotted term of the name, case-insensitively, with each token's LastTerm.g;
    ''' the first match wins, and Nothing is returned when there is no logical line or no match.
    ''' </summary>
    Public Function IdentifierReferenceToken() As IdentifierReferenceToken
        'find the identifier in error
        Dim vbLine As LogicalLine = TargetLine.LogicalLine
        If IsNothing(vbLine) Then Return Nothing
        Dim lastTerm As String = LastTermInName.ToUpper
        Dim IdNameRef As IdentifierReferenceToken
        For Each vbIdn As IdentifierReferenceToken In vbLine.IdentifierReferenceTokens.Contents
            If vbIdn.LastTerm.g.ToUpper = lastTerm Then
                IdNameRef = vbIdn
                GoTo identifierFound
            End If
        Next
        Return Nothing
identifierFound:

        Return IdNameRef
    End Function

    Private Function Name() As String
        Return ErrorTextWord(2)
    End Function

    ''' <summary>
    ''' E.g. 'a.b.c' gives 'c'; a name without dots is returned whole.
    ''' </summary>
    Private Function LastTermInName() As String
        Dim nm As String = Name()
        Dim terms() As String = Split(nm, ".")
        Return terms(UBound(terms))
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0103"
    End Function

End Class
