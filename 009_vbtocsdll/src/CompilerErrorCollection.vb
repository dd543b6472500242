' Holds a project's CompilerError objects. It counts errors and warnings by the underlying
' compiler warning flag and orders errors on the same line by numeric error code.
Option Explicit On

Public NotInheritable Class CompilerErrorCollection
    Inherits VBConverterObjectCollection

    Function NumberErrors() As Integer
        Dim ce As CompilerError
        Dim nbr As Integer
        nbr = 0
        For Each ce In Me.Contents()
            If Not ce.cError.IsWarning Then
                nbr = nbr + 1
            End If
        Next
        Return nbr
    End Function

    Function NumberWarnings() As Integer
        Dim ce As CompilerError
        Dim nbr As Integer
        nbr = 0
        For Each ce In Me.Contents()
            If ce.cError.IsWarning Then
                nbr = nbr + 1
            End If
        Next
        Return nbr
    End Function

    ''' <summary>
    ''' Bubble sort that compares only neighbouring entries on the same line and repeats passes
    ''' until one makes no swap. [3:CS0200, 3:CS0100] is reordered, but [3:CS0200, 4:CS0001,
    ''' 3:CS0100] is left alone, because the two line-3 entries are never compared.
    ''' </summary>
    Sub SortErrors()
        Dim i As Integer
        Dim swapped As Boolean
        Dim ce, ce1 As CompilerError
        Dim ceTemp As CompilerError

        Do
            swapped = False
            For i = 1 To Me.ContentsCount - 1
                ce = CType(Me.Contents.Item(i), CompilerError)
                ce1 = CType(Me.Contents.Item(i - 1), CompilerError)
                If ce.cError.Line = ce1.cError.Line Then
                    If ce.ErrorNumberAsInteger() < ce1.ErrorNumberAsInteger() Then
                        ceTemp = ce1
                        Me.Contents.Item(i - 1) = Me.Contents.Item(i)
                        Me.Contents.Item(i) = ceTemp
                        swapped = True
                    End If
                End If
            Next
        Loop While swapped

    End Sub


End Class
