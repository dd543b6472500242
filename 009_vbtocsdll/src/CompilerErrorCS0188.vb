''' <summary>
''' Turns the structure involved in the error into a class. The identifier at the error column is
''' looked up among the named terms of the current logical line. For each resolved definition, the
''' structure line containing it is found, and the first of its target lines that contains "struct"
''' has that word replaced by "class". The first replacement ends the search and marks the error
''' fixed.
''' </summary>
Public NotInheritable Class CompilerErrorCS0188
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Overrides Function FixLine() As String
        Dim targetType As String = LineAfterColumn()
        Dim targetTypeName As String = IdentifierStartingAt(targetType)

        'look for the definitions of the target type
        Dim targetLogicalLine As LogicalLine = LogicalLine()

        If Not IsNothing(targetLogicalLine) Then
            ' Terms without a definition, definitions without a logical line, and definitions
            ' outside any structure are skipped.
            For Each namedTerm As Term In targetLogicalLine.TermsNamed(targetTypeName)
                Dim def As IIdentifierDefinition = namedTerm.Definition
                If IsNothing(def) Then Continue For
                Dim definitionLine As LogicalLine = def.LogicalLine
                If Not IsNothing(definitionLine) Then
                    Dim lineContainingStartOfDefinition As StructureLine = definitionLine.ContainingStructureLine()
                    If Not IsNothing(lineContainingStartOfDefinition) Then
                        'now find the "struct" keyword in the TargetLines
                        For Each target As TargetLine In lineContainingStartOfDefinition.TargetLines.contents
                            Dim location As Integer = InStr(target.Text, "struct")
                            If location > 0 Then
                                ' Right keeps the text after the six letters of "struct": in
                                ' "public struct Point" the location is 8, so the line becomes
                                ' "public " + "class" + " Point".
                                target.Text = Left(target.Text, location - 1) + "class" + Right(target.Text, target.Text.Length - location - 5)
                                InsertConversionNote(ModConversionNoteType.ConversionNoteType.Struct_changed_to_class)
                                Fixed = True
                                Return MyBase.FixLine()
                            End If
                        Next

                    End If
                End If
            Next
        End If


        Return MyBase.FixLine
    End Function

    Private Function OperatorName() As String
        Return ErrorTextWord(3)
    End Function

    Private Function TypeName() As String
        Return ErrorTextWord(7)
    End Function

    Overrides Function ErrorNumber() As String
        Return "CS0188"
    End Function
End Class
