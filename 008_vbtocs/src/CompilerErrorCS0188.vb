' Handles CS0188 by turning a structure into a class. The identifier at the error column is
' matched to terms on the logical line. Each term leads to its definition, then to that
' definition's containing structure line. That structure line's target lines are searched for
' "struct". Only the first match is edited and given a conversion note.
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0188
    Inherits CompilerError

    Public Sub New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim after As String
        after = Me.LineAfterColumn()
        Dim ident As String
        ident = ModMain.IdentifierStartingAt(after)
        Dim ll As vbtocs.LogicalLine
        ll = Me.LogicalLine
        If Not IsNothing(ll) Then
            For Each t As Term In ll.TermsNamed(ident)
                Dim idef As IIdentifierDefinition
                idef = t.Definition
                If IsNothing(idef) Then Continue For
                Dim ll2 As vbtocs.LogicalLine
                ll2 = idef.LogicalLine
                If Not IsNothing(ll2) Then
                    Dim scl As StructureLine
                    scl = ll2.ContainingStructureLine
                    If Not IsNothing(scl) Then
                        For Each tl As vbtocs.TargetLine In scl.TargetLines.Contents
                            Dim i As Integer
                            i = InStr(tl.Text, "struct")
                            If i > 0 Then
                                ' For "public struct Point", i is 8, so Left keeps "public " and
                                ' Right keeps the 6 characters " Point" after the 6-letter word,
                                ' giving "public class Point".
                                tl.Text = Left(tl.Text, i - 1) & "class" & Right(tl.Text, tl.Text.Length - i - 5)
                                InsertConversionNote(ModConversionNoteType.ConversionNoteType.Struct_changed_to_class)
                                Fixed = True
                                ' The edit lands on the structure's declaration line, not the
                                ' current line, so the current line still goes through the base
                                ' class fix.
                                Return MyBase.FixLine()
                            End If
                        Next

                    End If
                End If
            Next
        End If
        Return MyBase.FixLine()
    End Function

    Private Function OperatorName() As String
        Return ErrorTextWord(3)
    End Function
    Private Function TypeName() As String
        Return ErrorTextWord(7)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0188"
    End Function
End Class
