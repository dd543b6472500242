Public NotInheritable Class CompilerErrorCS0122
    Inherits CompilerError
    ''' <summary>
    ''' The table is shared across all instances. A member name recorded here is never widened again
    ''' by a later CS0122.
    ''' </summary>
    Public Shared MembersFixed As Hashtable
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        'some member should be changed from protected to public.  It is unsafe to just do this since overrides, etc. must be
        'properly changed.  To avoid this issue, each member will be changed to public the first time and thereafter left as
        'protected (since changing the first time should fix when the others are changed anyway).
        If MembersFixed.ContainsKey(MemberName) Then 'already converted this member once, don't act again
            Fixed = True
            Return MyBase.FixLine()
        End If
        ' Widening a declaration fixes this line indirectly, so the line itself is returned by the
        ' base fix.
        If ChangeProtectionLevel() Then
            If Not MembersFixed.ContainsKey(MemberName) Then
                MembersFixed.Add(MemberName, 1)
            End If
            Fixed = True
            Return MyBase.FixLine()
        End If

        Dim pre, post As String
        pre = LineBeforeColumn()
        post = LineAfterColumn()

        Dim index As Integer
        ' If no declaration could be widened, the case of the member's last term is changed at its
        ' first occurrence after the column.
        index = InStr(post, LastTerm(MemberName))
        If index > 0 Then
            post = ChangeCaseAt(post, index)
            Dim text As String
            text = pre + post
            Fixed = True
            Return text
        End If

        Return MyBase.FixLine()
    End Function
    ''' <summary>
    ''' Returns True after the first non-public definition is forced public. Failures on a term,
    ''' such as a missing definition, line or modifiers, are ignored and the next term is tried.
    ''' </summary>
    Private Function ChangeProtectionLevel() As Boolean
        Dim vdLine As LogicalLine
        vdLine = Me.LogicalLine()
        If vdLine Is Nothing Then Return False

        Dim t As Term
        For Each t In vdLine.TermsNamed(InaccessibleTerm)
            Dim idef As IIdentifierDefinition
            idef = t.Definition
            Try
                If Not idef.LogicalLine.Modifiers.IsPublic Then
                    idef.LogicalLine.Modifiers.ForcePublic()
                    ' Only when reconverting fails for a property whose getter has exactly one
                    ' target line is that line also forced public.
                    If Not idef.LogicalLine.ReconvertLogicalLine Then
                        If idef.LogicalLine.IsPropertyLine Then
                            If idef.LogicalLine.NextSigificantLine.IsPropertyGetLine Then
                                Dim pgl As PropertyGetLine = CType(idef.LogicalLine.NextSigificantLine, PropertyGetLine)
                                If pgl.TargetLines.ContentsCount = 1 Then
                                    Dim ptl As TargetLine = CType(pgl.TargetLines()(0), TargetLine)
                                    ptl.ForcePublic() 'Make the second property line public so the error persists (thus causing the first line to be fixed)
                                End If
                            End If
                        End If
                    End If
                    Return True
                End If
            Catch
            End Try
        Next

        Return False
    End Function

    ''' <summary>
    ''' "A.B.M(int)" gives "M": the argument list and the qualifiers are dropped.
    ''' </summary>
    Private Function InaccessibleTerm() As String
        Dim s As String
        s = MemberName()
        Dim i As Integer
        i = InStr(s, "(")
        If i > 0 Then
            s = Left(s, i - 1)
        End If
        Dim names() As String
        names = Split(s, ".")
        Return names(UBound(names))
    End Function

    Private Function MemberName() As String
        ' The member name is the first word of the error text.
        Return ErrorTextWord(0)
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0122"
    End Function
    Protected Overrides Function ForceFix() As Boolean
        Return True
    End Function
End Class
