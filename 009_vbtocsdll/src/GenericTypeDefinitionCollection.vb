''' <summary>
''' Splits a generic parameter list into one GenericTypeDefinition per parameter. It renders the C#
''' angle-bracket list followed by a where clause for each constrained parameter.
''' </summary>
Public Class GenericTypeDefinitionCollection
    Inherits VBConverterObjectCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New()

        Dim i As Integer, parenCount As Integer, tsi As Integer, tli As Integer
        Dim t As Token

        tsi = startIndex
        parenCount = 0
        ' Commas only split at parenthesis depth zero, so a comma inside a nested (Of ...) stays
        ' within one parameter. Example: "Of T, U As IComparable" gives two definitions.
        For i = startIndex To endIndex
            t = CType(line.Tokens(i), Token)
            If t.IsLeftParenToken Then parenCount += 1
            If t.IsRightParenToken Then parenCount -= 1
            If t.IsCommaToken AndAlso parenCount = 0 Then
                tli = i - 1
                Add(New GenericTypeDefinition(line, tsi, tli))
                tsi = i + 1
            End If
        Next
        ' The last segment is added after the loop, so a range without commas still yields one
        ' definition.
        Add(New GenericTypeDefinition(line, tsi, endIndex))
    End Sub

    ''' <summary>
    ''' Example: T, and U constrained to IComparable, give "&lt;T, U&gt; where U : IComparable".
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim result As String, resultWhere As String, index As Integer

        result = "<"
        resultWhere = ""
        index = 0
        For Each gtd As GenericTypeDefinition In Me.Contents
            If index > 0 Then result &= ", "
            result &= gtd.GenericTypeName.ToTargetLanguage()
            If Not gtd.InterfaceDefinition Is Nothing Then
                ' Replace turns each "< " in the constraint text into "<".
                resultWhere &= " where " & gtd.GenericTypeName.ToTargetLanguage() & " : " & Replace(gtd.InterfaceDefinition.ToTargetLanguage(), "< ", "<")
            End If


            index += 1
        Next
        result &= ">" & resultWhere
        Return result
    End Function

End Class
