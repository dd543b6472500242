' Closing "End Using" line, paired with UsingLine through ClosesLine. It writes one closing brace
' for each resource definition on the starting Using line.
Imports System.Text
Public Class EndUsingLine
    Inherits AggregateClosureLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(UsingLine)
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim result As StringBuilder
        Dim usingLine As UsingLine

        usingLine = CType(StartingLine, UsingLine)

        result = New StringBuilder()
        ' Example: a Using with two resources gives two "}" lines, one per nested C# block.
        For Each def As UsingDefinition In usingLine.Definitions.Contents
            result.AppendLine("}")
        Next

        Return result.ToString()
    End Function
End Class
