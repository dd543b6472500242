Imports System.Text

Public NotInheritable Class CompilerErrorCS1002
    Inherits CompilerError

#Region " Boilerplate "

    Sub New()

    End Sub

    Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

#End Region

    Public Overrides Function FixLine() As String
        Dim lineAfter As String
        Dim lineBefore As String

        lineAfter = Me.LineAfterColumn.Trim
        lineBefore = Me.LineBeforeColumn.Trim

        'If a double equal already exists, remove the extra one.
        If SearchTargetLineFor(Me.LineText, "=  =") > 0 Then
            Dim NewLine As String

            NewLine = TargetLineReplace(Me.LineText, "=  =", "=")
            Me.Fixed = True
            Return NewLine
        End If

        'If line ends with double paren, and rest begins with double paren, combine.
        If lineBefore Like "*()" AndAlso lineAfter Like "*()();*" Then
            Dim newLine As String

            newLine = Left(lineBefore, lineBefore.Length - 2) & " "
            newLine &= Replace(lineAfter, "()()", "()")
            Me.Fixed = True
            Return newLine
        End If

        'If line only ends with double paren, let the base class handle it.
        If lineBefore Like "*()" Then
            ' Fixed is left unset here; the outcome depends entirely on the base class.
            Return MyBase.FixLine()
        End If

        'If the line is a closing brace, put the semicolon on a line before it.
        If Me.LineText.Trim = "}" Then
            Dim semicolonLine As TargetLine

            'First insert a new line before this line.
            semicolonLine = New TargetLine(";", Me.LogicalLine)
            ' Read the old previous line before it is overwritten two statements below, or the new
            ' line would link to itself.
            semicolonLine.PreviousTargetLine = Me.TargetLine.PreviousTargetLine
            Me.TargetLine.PreviousTargetLine.NextTargetLine = semicolonLine
            Me.TargetLine.PreviousTargetLine = semicolonLine
            semicolonLine.NextTargetLine = Me.TargetLine

            'now call the method which renumbers the lines.
            TargetLines.PackLines()

            'Proceed to change this line.
            Me.Fixed = True
            ' The base class still handles the brace line itself; only the inserted line holds the
            ' semicolon.
            Return MyBase.FixLine()
        End If

        'Otherwise, insert the missing semicolon at the column.
        Me.Fixed = True
        ' Default case: the semicolon goes exactly at the reported column, and the surrounding
        ' text is untouched.
        Return Me.LineBeforeColumn & ";" & Me.LineAfterColumn
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1002"
    End Function
End Class

''' <summary>
''' Handle an identifier expected error caused by leftover brackets.
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class CompilerErrorCS1001
    Inherits CompilerError

#Region " Boilerplate "

    Public Sub New()

    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, _
        ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

#End Region

    ''' <summary>
    ''' Two bracket shapes are handled: "[" directly followed by "]", and "[" directly followed by
    ''' ".".
    ''' </summary>
    Public Overrides Function FixLine() As String
        Dim lineAfter As String
        Dim newLine As String
        Dim lineBefore As String

        lineAfter = Me.LineAfterColumn

        'Remove an empty pair of brackets.
        If Left(lineAfter, 1) = "]" Then
            Dim cleanLine As String

            cleanLine = RTrim(Me.LineBeforeColumn)
            If Right(cleanLine, 1) = "[" Then
                newLine = Left(cleanLine, cleanLine.Length - 1) & _
                  Right(lineAfter, lineAfter.Length - 1)
                Me.Fixed = True
                Return newLine
            End If
        End If

        lineBefore = LineBeforeColumn()
        If lineBefore.Length > 0 Then
            ' Here "[" must be the very last character, with no trimming. Only the "[" is removed;
            ' any "]" further along stays.
            If Right(lineBefore, 1) = "[" Then
                If lineAfter.Length > 0 Then
                    If Left(lineAfter, 1) = "." Then
                        Me.Fixed = True
                        Return Left(lineBefore, lineBefore.Length - 1) & lineAfter
                    End If
                End If
            End If
        End If

        Return MyBase.FixLine()

    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1001"
    End Function
End Class
''' <summary>
''' Handle it when CS does not know by itself that it should add on
''' a Suffix such as . or D or f to the number.
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class CompilerErrorCS0664
    Inherits CompilerError

#Region " Boilerplate "

    Public Sub New()

    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

#End Region

    ''' <summary>
    ''' Example: if the rest of the line is "1.5)" and IdentifierLength gives 3, the result is
    ''' before &amp; "1.5" &amp; Suffix &amp; ")".
    ''' </summary>
    Public Overrides Function FixLine() As String
        Dim lineAfter As String
        Dim expLength As Integer
        Dim newLine As String

        'Change the number.
        lineAfter = Me.LineAfterColumn()

        'Find the length of the number
        expLength = IdentifierLength(lineAfter)

        'Make a line out of the concatentation
        newLine = LineBeforeColumn() & Left(lineAfter, expLength) & _
           Me.Suffix & Mid(lineAfter, expLength + 1)
        Me.Fixed = True
        Me.InsertConversionNote(ModConversionNoteType. _
            ConversionNoteType.Suffix_added_to_double_literal)
        Return newLine

    End Function

    Public Function Suffix() As String
        ' The suffix is the fourteenth space-separated word of the compiler message, so it depends
        ' on the message wording.
        Return ErrorTextWord(13)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0664"
    End Function
End Class

''' <summary>
''' Handle the following error Nr CS0662
''' An Out attribute is changed to In, Out.
''' </summary>
Friend NotInheritable Class CompilerErrorCS0662
    Inherits CompilerError

#Region " Boilerplate "

    Public Sub New()

    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

#End Region

    Public Overrides Function FixLine() As String
        Dim attributeStatement As String
        Dim attributes As String
        Dim recordNr As Integer
        Dim NewLine As String
        Dim lineBefore As String

        attributes = Me.LineAfterColumn
        ' Text between the column and the first "[" is kept unchanged as attributeStatement.
        recordNr = InStr(attributes, "[")
        If recordNr = 0 Then
            'No attribute on the line, let the base class handle it.
            Return MyBase.FixLine()
        End If

        attributeStatement = Left(attributes, recordNr - 1)
        attributes = Mid(attributes, recordNr)

        ' The search is for the first "Out" after "[". Mid then skips exactly its three letters.
        ' Example: "[Out] ref x" becomes "[In, Out] ref x".
        recordNr = InStr(attributes, "Out")
        If recordNr = 0 Then
            'The out attribute must exist, otherwise let the base class handle it.
            Return MyBase.FixLine()
        End If
        attributes = Left(attributes, recordNr - 1) & "In, Out" & _
           Mid(attributes, recordNr + 3)

        lineBefore = Me.LineBeforeColumn()
        NewLine = lineBefore & attributeStatement & attributes
        Me.Fixed = True
        Me.InsertConversionNote(ModConversionNoteType.ConversionNoteType.In_attribute_added)

        Return NewLine

    End Function

    Public Function AttributeName() As String
        Return ErrorTextWord(1)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0662"
    End Function

End Class

''' <summary>
''' Handle the common warning which shows whn Equals is overridden in a class
''' but not the hash code
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class CompilerErrorCS0659
    Inherits CompilerError

#Region " Boilerplate "

    Public Sub New()

    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

#End Region

    ''' <summary>
    ''' The four generated lines go after the line that follows the error line, not after the error
    ''' line itself.
    ''' </summary>
    Public Overrides Function FixLine() As String
        Dim insertAfterLine As TargetLine
        Dim oldLogicalLine As LogicalLine
        Dim newTargetLines(4) As TargetLine

        insertAfterLine = Me.TargetLine
        ' The following line must exist, because it is dereferenced below without a check.
        insertAfterLine = insertAfterLine.NextTargetLine
        oldLogicalLine = Me.LogicalLine()

        newTargetLines(0) = _
        New TargetLine("public override int GetHashCode()", oldLogicalLine)
        newTargetLines(1) = New TargetLine("{", oldLogicalLine)
        newTargetLines(2) = _
          New TargetLine("return base.GetHashCode ();", oldLogicalLine)
        newTargetLines(3) = New TargetLine("}", oldLogicalLine)

        'Hook on things
        newTargetLines(0).PreviousTargetLine = insertAfterLine
        newTargetLines(0).NextTargetLine = newTargetLines(1)

        newTargetLines(1).PreviousTargetLine = newTargetLines(0)
        newTargetLines(1).NextTargetLine = newTargetLines(2)

        newTargetLines(2).PreviousTargetLine = newTargetLines(1)
        newTargetLines(2).NextTargetLine = newTargetLines(3)

        newTargetLines(3).PreviousTargetLine = newTargetLines(2)
        newTargetLines(3).NextTargetLine = insertAfterLine.NextTargetLine

        ' When the insertion point is the last line, there is no back link to repair.
        If Not IsNothing(insertAfterLine.NextTargetLine) Then
            insertAfterLine.NextTargetLine.PreviousTargetLine = newTargetLines(3)
        End If
        insertAfterLine.NextTargetLine = newTargetLines(0)

        'Renumber
        Me.PackLines()

        Me.Fixed = True
        Me.InsertConversionNote(ModConversionNoteType.ConversionNoteType.Override_of_GetHashCode_added)

        Return MyBase.FixLine()
    End Function

    ' The fix is forced even though the Fixed flag is already set.
    Protected Overrides Function ForceFix() As Boolean
        Return True
    End Function

    Public Function Suffix() As String
        Return ErrorTextWord(13)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0659"
    End Function
End Class


''' <summary>
''' Attribute modifiers can have different names. Convert
''' the VB name to the name which CS expects
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class CompilerErrorCS0657
    Inherits CompilerError

#Region " Boilerplate "

    Sub New()

    End Sub

    Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

#End Region

    Public Overrides Function FixLine() As String
        Dim sourceLine As String

        'Line needs to include everything inside the brackets because
        'there may be multiple attributes here.
        sourceLine = Me.LineAfterColumn

        ' The prefix compared is "[" plus the modifier plus ":", which is the modifier length + 2
        ' characters. Example: a 5-letter modifier compares and replaces the first 7 characters.
        If Left(sourceLine, BadAttributeModifier.Length + 2) = "[" & Me.BadAttributeModifier & ":" Then
            Dim NewLine As String

            NewLine = Me.LineBeforeColumn & "[" & Me.GoodAttributeModifier & ":" & _
              Right(sourceLine, sourceLine.Length - BadAttributeModifier.Length - 2)
            Me.Fixed = True
            Me.InsertConversionNote(ModConversionNoteType.ConversionNoteType.Attribute_modifier_changed)
            Return NewLine
        Else
            Return MyBase.FixLine()
        End If

    End Function

    Private Function BadAttributeModifier() As String
        Return ErrorTextWord(0)
    End Function

    Private Function GoodAttributeModifier() As String
        Dim ModifierString As String

        ' The replacement is the eighteenth word of the compiler message.
        ModifierString = ErrorTextWord(17)
        'Remove all the commas.
        ModifierString = Replace(ModifierString, ",", "")

        Return ModifierString
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0657"
    End Function
End Class

'A method referenced without parentheses: the brackets after the method
' name become parentheses, or empty parentheses are added.
Public NotInheritable Class CompilerErrorCS0654
    Inherits CompilerError

#Region " Boilerplate "

    Public Sub New()

    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

#End Region

    Public Overrides Function FixLine() As String
        Dim csLine As String
        Dim mName As String
        Dim parameterPosition As Integer
        Dim sb As New StringBuilder

        csLine = Me.LineAfterColumn
        mName = Me.MethodName
        ' Both this position and Column are 1-based. Example: Column 5 with the name at position 3
        ' keeps the first 6 characters of LineText.
        parameterPosition = InStr(csLine, mName)

        sb.Append(Left(LineText, Me.Column + parameterPosition - 2))
        sb.Append(mName)

        ' The "[" itself is not copied; it becomes "(".
        If Mid(csLine, parameterPosition + mName.Length, 1) = "[" Then
            sb.Append("(")

            Dim x As Char
            Dim i As Integer
            Dim l As Integer = 0
            ' Chars is 0-based, so the loop starts on the character after the "[". l counts nested
            ' brackets, and only the "]" that takes it to -1 becomes ")".
            For i = parameterPosition + mName.Length To csLine.Length - 1
                x = csLine.Chars(i)
                Select Case x
                    Case "["
                        l += 1
                        sb.Append(x.ToString)
                    Case "]"
                        l -= 1
                        If l = -1 Then
                            sb.Append(")")
                            Exit For
                        End If
                        sb.Append(x.ToString)
                    Case Else
                        sb.Append(x.ToString)
                End Select
            Next
            ' i is the 0-based index of the closing "]", so i + 2 is the 1-based position just
            ' after it. If no match is found, i ends at the length and Mid returns an empty
            ' string.
            sb.Append(Mid(csLine, i + 2))
        Else
            'No brackets follow the method name, add empty parentheses.
            sb.Append("()")
            sb.Append(Mid(csLine, parameterPosition + mName.Length))
        End If

        Me.Fixed = True

        Return sb.ToString

    End Function

    ''' <summary>
    ''' Takes the second space-separated word of the error text, strips apostrophes, cuts it at the
    ''' first "(", and keeps the last dotted part. Example: "'A.B.Run(int)'" gives "Run". That word
    ''' must contain "(", or Left receives a negative length and throws.
    ''' </summary>
    Private Function MethodName() As String
        Dim tArray() As String
        Dim tmp As String
        Dim start As Integer

        tArray = Split(Me.ErrorText, " ")
        tmp = Replace(tArray(1), "'", "")
        ' extract the method name
        start = InStr(tmp, "(")
        tmp = Left(tmp, start - 1)

        tArray = Split(tmp, ".")
        tmp = tArray(UBound(tArray))
        Return tmp

    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0654"
    End Function
End Class

''' <summary>
''' Handles fields which are NULL and should not be.
''' </summary>
Public NotInheritable Class CompilerErrorCS0649
    Inherits CompilerError

#Region " Boilerplate "

    Public Sub New()

    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

#End Region

    Public Overrides Function FixLine() As String
        Dim targetText As String
        Dim targetComment As String
        Dim commentPosition As Integer
        Dim words() As String
        Dim newInstantiation As String

        targetText = Trim(LineText)
        If targetText.Length = 0 Then
            Return MyBase.FixLine()
        End If

        targetComment = ""
        ' Any trailing // comment is split off, so the ";" test sees only code. The comment is
        ' appended again, after one space.
        commentPosition = SearchTargetLineFor(targetText, "//")
        If commentPosition > 0 Then
            targetComment = Mid(targetText, commentPosition)
            targetText = Trim(Left(targetText, commentPosition - 1))
        End If

        ' Only a declaration ending in ";" is rewritten. The trimmed text replaces the whole line,
        ' so indentation is lost.
        If Right(targetText, 1) = ";" Then
            If DefaultValue <> "" Then
                targetText = Left(targetText, targetText.Length - 1) & " = " & _
                   DefaultValue & ";"
            Else
                'Fix it as "= new type()" based on the code before the column.
                words = Split(LineBeforeColumn.Trim(), " ")
                newInstantiation = words(UBound(words))
                If newInstantiation <> "" Then
                    targetText = Left(targetText, targetText.Length - 1) & " = new " & _
                    newInstantiation & "();"
                Else
                    'Nothing to instantiate, let the base class handle it.
                    Return MyBase.FixLine()
                End If
            End If
            If targetComment.Length > 0 Then
                targetText &= " " & targetComment
            End If
            Me.Fixed = True
            Me.InsertConversionNote(ModConversionNoteType.ConversionNoteType.Field_assigned_default_value)
            Return targetText
        Else
            Return MyBase.FixLine()
        End If
    End Function

    Private Function FieldName() As String
        Return ErrorTextWord(1)
    End Function

    Private Function DefaultValue() As String
        ' The default value is the fourteenth word of the compiler message. When that word is
        ' empty, a constructor call is built instead.
        Return ErrorTextWord(13)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0649"
    End Function
End Class

''' <summary>
''' Handles a new protected member declared in a sealed class by making it public.
''' </summary>
Public Class CompilerErrorCS0628
    Inherits CompilerError

#Region " Boilerplate "

    Public Sub New()

    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

#End Region

    Public Overrides Function ErrorNumber() As String
        Return "CS0628"
    End Function

    Public Overrides Function FixLine() As String
        Dim targetLine As String


        targetLine = Me.LineText.Trim
        If targetLine Like "protected *" Then
            ' Position 10 is the space after "protected", so the space is kept. Example:
            ' "protected int x;" becomes "public  int x;". The line is trimmed, so indentation is
            ' lost.
            targetLine = "public " & Mid(targetLine, 10)
            Me.Fixed = True
            Me.InsertConversionNote(ModConversionNoteType.ConversionNoteType.New_protected_member_changed_to_public)
            Return targetLine
        End If

        Return MyBase.FixLine()

    End Function
End Class

    ''' <summary>
    ''' Warnings about obsolete members are ignored.
    ''' </summary>
    ''' <remarks></remarks>
Public NotInheritable Class CompilerErrorCS0618
    Inherits CompilerError

#Region " Boilerplate "

    Public Sub New()

    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, _
               ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

#End Region

    ''' <summary>
    ''' These obsolete-member warnings are never rewritten.
    ''' </summary>
    Public Overrides Function ShouldIgnore() As Boolean
        Return True
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0618"
    End Function

End Class


''' <summary>
''' For attributes which cannot be put on fields to work in VB, CS gives us an error
''' rather than leaving the attribute off.
''' </summary>
Public NotInheritable Class CompilerErrorCS0592
    Inherits CompilerError

#Region " Boilerplate "

    Public Sub New()

    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, _
               ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

#End Region

    Public Overrides Function FixLine() As String
        Dim lineAfter As String
        Dim lineBefore As String

        lineAfter = LineAfterColumn()
        ' The column is at the attribute name; skipping the identifier leaves its argument list
        ' and the separators that follow.
        lineAfter = Right(lineAfter, lineAfter.Length - IdentifierLength(lineAfter))

        If Left(lineAfter, 1) = "(" Then
            Dim recordNr As Integer

            ' The arguments are skipped up to the first ")". Without one, the line is left to the
            ' base class.
            recordNr = InStr(lineAfter, ")")
            If recordNr = 0 Then
                Return MyBase.FixLine()
            End If
            lineAfter = Mid(lineAfter, recordNr + 1)
        End If
        If Left(lineAfter, 1) = "," Then
            lineAfter = Right(lineAfter, lineAfter.Length - 1)
        End If
        lineBefore = LineBeforeColumn
        ' When the removed attribute was alone in its brackets, both "[" and "]" go too. Example:
        ' "[" plus "Foo(1)] int x" gives " int x".
        If Left(lineAfter, 1) = "]" Then
            If Right(lineBefore, 1) = "[" Then
                lineBefore = Left(lineBefore, lineBefore.Length - 1)
                lineAfter = Right(lineAfter, lineAfter.Length - 1)
            End If
        End If

        Me.Fixed = True
        Me.InsertConversionNote(ModConversionNoteType. _
         ConversionNoteType.Attribute_removed)

        Return lineBefore & lineAfter
    End Function

    Public Function AttributeName() As String
        Return ErrorTextWord(1)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0592"
    End Function

End Class

''' <summary>
''' Note that the VBErrors and CSErrors have somewhat distinct errors
''' depending on the compiler error to be handled.  
''' Different corrective actions are taken!!!
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class CompilerErrorCS0572
    Inherits CompilerError

#Region " Boilerplate "

    Public Sub New()

    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

#End Region

    Public Overrides Function FixLine() As String
        Dim AfterLine As String
        Dim BeforeLine As String
        Dim len As Integer
        Dim NewLine As String

        AfterLine = Me.LineAfterColumn
        BeforeLine = Me.LineBeforeColumn

        ' The identifier ending at the column is removed from the text before it.
        len = IdentifierLengthBackwords(BeforeLine)

        'Assemble the parts which come before the variablename (x)
        'and after the variable name.
        NewLine = Left(BeforeLine, BeforeLine.Length - len)
        NewLine &= Me.PathToType

        ' TypeName.Length characters are dropped from the start of the rest, so the rest must be
        ' at least that long, or Right throws.
        NewLine &= Right(AfterLine, AfterLine.Length - Me.TypeName.Length)
        Me.Fixed = True
        Me.InsertConversionNote(ModConversionNoteType. _
        ConversionNoteType.Expression_changed_to_reference_type)
        Return NewLine
    End Function

    Public Function TypeName() As String
        'Remove the colon from the word.
        Return Replace(ErrorTextWord(0), ":", "")
    End Function

    Public Function PathToType() As String
        Return ErrorTextWord(9)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0572"
    End Function
End Class

''' <summary>
''' Handles a type declared inside an interface, which C# does not allow there.
''' </summary>
Public NotInheritable Class CompilerErrorCS0524
    Inherits CompilerError

#Region " Boilerplate "

    Public Sub New()

    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

#End Region

    ' Move the offending line out of the interface,
    ' just before the interface line.
    Public Overrides Function FixLine() As String
        Dim interfaceLine As TargetLine
        Dim AttributeLine As TargetLine

        'First, find the interface that contains the line.
        If IsNothing(Me.TargetLine) Then Return MyBase.FixLine()
        interfaceLine = Me.TargetLine.ContainingInterfaceLine
        If IsNothing(interfaceLine) Then Return MyBase.FixLine()
        AttributeLine = Me.TargetLine
        If IsNothing(AttributeLine) Then Return MyBase.FixLine()

        'Take the line and move it before the interface line
        If Not IsNothing(AttributeLine.PreviousTargetLine) Then
            AttributeLine.PreviousTargetLine.NextTargetLine = _
               AttributeLine.NextTargetLine
        End If

        If Not IsNothing(AttributeLine.NextTargetLine) Then
            AttributeLine.NextTargetLine.PreviousTargetLine = _
               AttributeLine.PreviousTargetLine
        End If
        ' The line is spliced in between the interface line and whatever preceded it.
        AttributeLine.PreviousTargetLine = interfaceLine.PreviousTargetLine
        If Not IsNothing(AttributeLine.PreviousTargetLine) Then
            AttributeLine.PreviousTargetLine.NextTargetLine = AttributeLine
        End If
        AttributeLine.NextTargetLine = interfaceLine
        interfaceLine.PreviousTargetLine = AttributeLine

        'Renumber
        PackLines()

        Me.Fixed = True
        Return MyBase.FixLine()

    End Function

    Public Function AttributeName() As String
        Return ErrorTextWord(1)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0524"
    End Function
End Class

''' <summary>
''' Change Expression to Reference (Object or Function) to the Reference
''' variable or Reference function, element Identifyer
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class CompilerErrorCS0253
    Inherits CompilerError

#Region " Boilerplate "

    Public Sub New()

    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

#End Region

    Public Overrides Function FixLine() As String
        Dim RecordNr As Integer
        Dim lineAfter As String
        Dim NewLine As String

        lineAfter = Me.LineAfterColumn

        'Find the comparison operator
        RecordNr = InStr(lineAfter, "!=")
        If RecordNr = 0 Then
            RecordNr = InStr(lineAfter, "==")
            If RecordNr = 0 Then Return MyBase.FixLine()
        End If
        ' RecordNr + 1 characters include the two-character operator. Example: for "a != b)",
        ' RecordNr is 3, giving "a !=" & " (T) " & " b)".
        NewLine = LineBeforeColumn() & Left(lineAfter, RecordNr + 1) & " (" & _
              Me.TypeName & ") " & Mid(lineAfter, RecordNr + 2)

        Me.Fixed = True
        Me.InsertConversionNote(ModConversionNoteType.ConversionNoteType.Right_side_casted)
        Return NewLine

    End Function

    Public Function TypeName() As String
        Return ErrorTextWord(16)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0253"
    End Function
End Class

''' <summary>
''' Change Identifiers to Reference (Object or Function) to the Reference
''' variable or Reference function, element Identifyer
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class CompilerErrorCS0252
    Inherits CompilerError

#Region " Boilerplate "

    Public Sub New()

    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

#End Region

    Public Overrides Function FixLine() As String
        Dim lineAfter As String
        Dim RecordNr As Integer
        Dim NewLine As String
        Dim expression As String

        lineAfter = Me.LineAfterColumn

        'Find the end of the expression
        RecordNr = ExpressionLength(lineAfter)
        ' Example: for "a == b", an expression length of 1 gives "(T) a == b".
        expression = Left(lineAfter, RecordNr)

        NewLine = Me.LineBeforeColumn & "(" & _
            Me.TypeName & ") " & expression & Mid(lineAfter, RecordNr + 1)
        Me.Fixed = True
        Me.InsertConversionNote(ModConversionNoteType.ConversionNoteType.Left_side_casted)
        Return NewLine

    End Function

    Public Function TypeName() As String
        Return ErrorTextWord(16)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0252"
    End Function
End Class

''' <summary>
''' Finalize can not be guaranteed to be called
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class CompilerErrorCS0250
    Inherits CompilerErrorCommentOutLine

#Region " Boilerplate "

    Public Sub New()

    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

#End Region

    Public Overrides Function ErrorNumber() As String
        Return "CS0250"
    End Function

    Public Overrides Function FixLine() As String
        ' The note is added before the base class comments out the line.
        Me.InsertConversionNote(ModConversionNoteType.ConversionNoteType.Finalize_call_commented_out)
        Return MyBase.FixLine()
    End Function

End Class
