''' <summary>
''' Repairs a C# line flagged with CS0120, where a member that is not static is used from static
''' code. It tries several repairs in order and returns on the first that applies. A field declared
''' outside any routine has its initializer commented out. A class-qualified reference loses its
''' qualifier. An event, or a declaration reached through the line's identifier references, is made
''' static and reconverted. When none applies, the text after the column goes through
''' ChangeCaseFirstLetter and the line still counts as fixed.
''' </summary>
Public NotInheritable Class CompilerErrorCS0120
    Inherits CompilerError
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim preText, postText As String
        preText = LineBeforeColumn()
        postText = LineAfterColumn()

        'Variables may not be initialized in static classes
        If Me.LogicalLine.IsVariableConstantDeclarationLine AndAlso Me.LogicalLine.ContainingRoutineLine Is Nothing Then
            Dim posEq As Integer
            posEq = InStr(LineText, "=")
            If posEq > 0 Then
                Dim text As String
                ' Example: "int x = 5;" becomes "int x ; // = 5;", cut at the first "=" on the
                ' line.
                text = Microsoft.VisualBasic.Left(LineText, posEq - 1) + "; // " + Mid(LineText, posEq)
                InsertConversionNote(ModConversionNoteType.ConversionNoteType.Non_static_class_initializer_commented_out)
                Fixed = True
                Return text
            End If
        End If

        'Remove the static class name if given
        Dim index As Integer
        ' The search for "." plus the member's last term ignores case. With "a + Form1.Count" and
        ' a 5-character identifier before the dot, index is 10, preExp is "a + " and the result is
        ' "a + Count".
        index = InStr(postText.ToUpper, "." + MemberNameLastTerm.ToUpper)
        If index > 0 Then
            Dim preExp, postExp As String
            Dim il As Integer = IdentifierLengthBackwords(Left(postText, index - 1))
            If index > il + 1 Then
                preExp = Mid(postText, 1, index - il - 1)
            Else
                preExp = ""
            End If
            postExp = Mid(postText, index + 1)
            postText = preExp + postExp
            Dim text As String
            text = preText + postText
            FixMethod = ModFixMethod.FixMethod.CS0120_Remove_Term
            Fixed = True
            Return text
        End If

        'Make the variable static
        index = InStr(postText.ToUpper, MemberNameLastTerm.ToUpper)
        If index > 0 Then
            Dim errorLine As LogicalLine
            errorLine = LogicalLine()

            If errorLine Is Nothing Then
                Return MyBase.FixLine()
            End If
            ' An event whose C# form matches "private <type> Name;" is flagged MakeStatic and
            ' reconverted. The edit is held in the line objects, so the base result is returned.
            If errorLine.IsEventLine AndAlso errorLine.ToTargetLanguage("") Like "private * " + MemberNameLastTerm + ";*" Then
                CType(errorLine, EventLine).MakeStatic = True
                errorLine.ReconvertLogicalLine()
                FixMethod = ModFixMethod.FixMethod.CS0120_Add_Static_To_Event
                Fixed = True
                Return MyBase.FixLine()
            End If


            Dim t As IdentifierReferenceToken
            ' Only the first matching reference whose declaring line has modifiers and is not
            ' already Shared is changed.
            For Each t In errorLine.IdentifierReferenceTokens.Contents
                If t.Value.ToUpper = MemberNameLastTerm.ToUpper Then
                    Dim vdLine As LogicalLine
                    vdLine = t.Definition.LogicalLine
                    If Not IsNothing(vdLine) Then
                        Dim m As ModifierTokenCollection
                        m = vdLine.Modifiers
                        If Not IsNothing(m) Then
                            If Not m.IsShared Then
                                m.ForceShared()
                                vdLine.ReconvertLogicalLine()
                                FixMethod = ModFixMethod.FixMethod.CS0120_Add_Static
                                Fixed = True
                                Return MyBase.FixLine()
                            End If
                        End If
                    End If
                End If
            Next
        End If

        postText = ChangeCaseFirstLetter(postText)
        Fixed = True
        Return preText + postText
    End Function

    Private Function MemberName() As String
        Return ErrorTextWord(12)
    End Function
    ''' <summary>
    ''' MemberName is word 12 of the error text, and only its last dotted term is used, so
    ''' "NS.Form1.Count" gives "Count".
    ''' </summary>
    Private Function MemberNameLastTerm() As String 'The last term of MemberName
        Dim parts() As String
        parts = Split(MemberName, ".")
        Return parts(UBound(parts))
    End Function
    Protected Overrides Function ForceFix() As Boolean
        Return True
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0120"
    End Function
End Class
