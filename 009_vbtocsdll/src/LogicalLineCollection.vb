' Keeps logical lines in order, inserts a line after a given one, and joins the converted text of
' the lines marked for conversion.
Option Strict On
Imports System.Text

Public Class LogicalLineCollection
    Inherits LineCollection

    '==============================================================================
    Public Sub InsertLine(ByVal line As LogicalLine, ByVal insertAfter As LogicalLine)

        ' Matches by reference; if insertAfter is not in the list, the new line is not added.
        For i As Integer = 0 To ContentsCount - 1
            If CType(Contents(i), LogicalLine) Is insertAfter Then
                Contents.Insert(i + 1, line)
                Exit Sub
            End If
        Next
    End Sub
    '==============================================================================
    'Converts tokens to output and returns string
    Public Function ToTargetLanguageComplete() As String
        Dim s As New StringBuilder
        For Each line As LogicalLine In Contents
            ' Skipped lines leave no blank line; each kept line ends with CR LF.
            If line.ShouldConvertToTargetLanguage Then
                s.Append(line.ToTargetLanguageComplete)
                s.Append(vbCrLf)
            End If
        Next
        Return s.ToString
    End Function

End Class
