' Counts a collection's errors and warnings by the IsWarning flag of each entry's underlying
' compiler error. SortErrors reorders entries so that, among neighbouring entries on the same
' line, lower error numbers come first. Only adjacent entries that share a line are ever swapped,
' so entries on different lines keep their relative order.
Imports System.CodeDom.Compiler
Public NotInheritable Class CompilerErrorCollection
    Inherits VBConverterObjectCollection

    Public Function NumberErrors() As Integer
        Dim error_temp As CompilerError
        Dim num As Integer
        num = 0
        For Each error_temp In Me.Contents()
            If Not error_temp.CompilerError_Vb.IsWarning Then num = num + 1
        Next
        NumberErrors = num
    End Function

    Public Function NumberWarnings() As Integer
        Dim error_temp As CompilerError
        Dim num As Integer
        num = 0
        For Each error_temp In Me.Contents()
            If error_temp.CompilerError_Vb.IsWarning Then num = num + 1
        Next
        NumberWarnings = num
    End Function

    Public Sub SortErrors()
        Dim i As Integer
        Dim error_temp As CompilerError
        Dim error_temp2 As CompilerError
        Dim did_change As Boolean

        Do
            did_change = False
            ' Each pass compares every adjacent pair, and passes repeat until one makes no swap.
            ' With fewer than two entries, the loop body never runs.
            For i = 1 To Me.ContentsCount - 1
                error_temp = DirectCast(Contents.Item(i), CompilerError)
                error_temp2 = DirectCast(Contents.Item(i - 1), CompilerError)
                If error_temp.CompilerError_Vb.Line = error_temp2.CompilerError_Vb.Line Then
                    ' Equal error numbers are not swapped, so the loop ends and such entries keep
                    ' their order.
                    If error_temp.ErrorNumberAsInteger < error_temp2.ErrorNumberAsInteger Then
                        Contents.Item(i - 1) = error_temp
                        Contents.Item(i) = error_temp2
                        did_change = True
                    End If
                End If
            Next
        Loop While did_change = True
    End Sub

End Class
