' Repairs a name that C# reports as missing from a namespace by trying rewrites of the dotted
' identifier at the error column, in a fixed order. The first rewrite that applies returns a
' finished line. Some steps only offer alternatives through AddAvailableLine and let the later
' steps continue. TypeName and ClassName come from fixed word positions in the error text.
' IdentifierReferenceToken looks up the matching token on the logical line.
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0234
    Inherits CompilerError

    Public Sub New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim title As String

        Dim prefix As String
        Dim offset As Integer
        Dim suffix As String
        Dim offsetOf As Integer


        'System.IO.UTF8.String
        'System.Text.UTF8Encoding.String

        'String < System.String
        'mixed namespace and class names
        'System.String.String
        'System.String ~ System.String.String

        'String < System.String
        prefix = LineBeforeColumn()
        suffix = LineAfterColumn()
        title = Left(suffix, ModMain.IdentifierLength(suffix))
        Dim changeless As String
        ' ChangeWellKnownIdentifier returns its input unchanged when it has no mapping, so a
        ' difference means a known replacement exists.
        changeless = ChangeWellKnownIdentifier(title)
        If title <> changeless Then
            Fixed = True
            prefix = prefix & changeless & Mid(suffix, ModMain.IdentifierLength(suffix) + 1)
            Return prefix
        End If

        offsetOf = InStr(title, "." & TypeName)
        If offsetOf = 0 Then
            offsetOf = InStr(title, TypeName & ".")
        End If

        If offsetOf > 0 AndAlso IdentifierReferenceToken() IsNot Nothing Then
            ' For title "System.IO.UTF8.String" with TypeName "UTF8", offsetOf is 10 and the
            ' ".UTF8" segment is cut, giving "System.IO.String". A leading "UTF8.String" match at
            ' 1 gives "String".
            changeless = Left(title, offsetOf - 1) & Mid(title, offsetOf + TypeName.Length + 1)
            ' The shortened name is used only when the token found for ClassName starts with it.
            ' Otherwise it is merely offered as an alternative further down.
            If DirectCast(IdentifierReferenceToken(), IdentifierToken).Value Like changeless & "*" Then
                Fixed = True
                Return LineBeforeColumn() & changeless & Mid(suffix, ModMain.IdentifierLength(suffix) + 1)

            End If
        End If

        'Main.Class -> Class
        If suffix Like ClassName() & ".*" Then
            Fixed = True

            prefix = prefix & Mid(suffix, ClassName.Length + 2)
            Return prefix
        End If


        'System.String --> xxxx.String
        offsetOf = InStr(title, "." & TypeName)
        If offsetOf = 0 Then
            offsetOf = InStr(title, TypeName & ".")
        End If
        If offsetOf > 0 Then
            changeless = Left(title, offsetOf - 1) & Mid(title, offsetOf + TypeName.Length + 1)
            AddAvailableLine(LineBeforeColumn() & changeless & Mid(suffix, ModMain.IdentifierLength(suffix) + 1))
        End If


        Dim before As String = LineBeforeColumn()
        If Right(before, 1) = "." Then
            'System.Guid.New --> System.Guid           -ish
            Dim length As Integer = ModMain.IdentifierLengthBackwords(before)
            ' When the column follows a dot, the identifier that IdentifierLengthBackwords
            ' measures at the end of the preceding text is removed, and the suffix is kept whole.
            prefix = Left(before, before.Length - length) & suffix
            Fixed = True
            Return prefix
        End If
        offset = InStr(suffix, ".")
        If offset > 0 Then
            ' Offers the line with the suffix's first dotted segment removed as one more
            ' alternative.
            AddAvailableLine(prefix & Mid(suffix, offset + 1))
        End If

        Return MyBase.FixLine()

    End Function

    ''' <summary>
    ''' Returns the first identifier reference token on the logical line whose value starts with
    ''' ClassName, compared in upper case. It returns Nothing when there is no logical line.
    ''' </summary>
    Private Function IdentifierReferenceToken() As IdentifierReferenceToken
        Dim ll As vbtocs.LogicalLine
        ll = LogicalLine()
        If ll Is Nothing Then Return Nothing
        For Each t As vbtocs.Token In ll.Tokens.Contents
            If t.IsIdentifierReferenceToken AndAlso DirectCast(DirectCast(t, IdentifierReferenceToken), IdentifierToken).Value.ToUpper Like ClassName.ToUpper & "*" Then
                Return DirectCast(t, IdentifierReferenceToken)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The System.IO.UTF8 rule is case-sensitive and replaces every "System.IO" in the name. The
    ''' Select cases compare in upper case, so "strings.mid" maps too.
    ''' </summary>
    Private Function ChangeWellKnownIdentifier(ByVal ident As String) As String
        If ident Like "System.IO.UTF8.*" Then
            Return Replace(ident, "System.IO", "System.Text.UTF8Encoding")
        End If

        Select Case ident.ToUpper
            Case "STRINGS.REPLACE" : Return "Microsoft.VisualBasic.Strings.Replace"
            Case "STRINGS.MID" : Return "Microsoft.VisualBasic.Strings.Mid"
            Case "STRINGS.RIGHT" : Return "Microsoft.VisualBasic.Strings.Right"
            Case "STRINGS.LEFT" : Return "Microsoft.VisualBasic.Strings.Left"
            Case "MICROSOFT.VISUALBASIC.COMPATIBILITY.VB6.STRINGS.FORMAT" : Return "Microsoft.VisualBasic.Compatibility.VB6.Support.Format"
        End Select

        Return ident
    End Function
    Private Function TypeName() As String
        Return ErrorTextWord(5)
    End Function
    Private Function ClassName() As String
        Return ErrorTextWord(14)
    End Function

    ' "The type or namespace name 'UTF8' does not exist in the namespace 'System.IO' (are you missing an assembly reference?)"
    Public Overrides Function ErrorNumber() As String
        Return "CS0234"
    End Function
End Class
