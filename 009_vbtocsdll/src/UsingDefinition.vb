''' <summary>
''' One resource of a Using statement, cut out of the statement by UsingDefinitionCollection. The
''' constructor scans its token range for As or "=": a range containing either is parsed as a
''' variable definition, and any other range as a plain expression. ToTargetLanguage emits whichever
''' of the two was built.
''' </summary>
Public Class UsingDefinition
    Inherits VBConverterObject

    Private _varDef As VariableDefinition
    Private _statement As StatementTokenCollection

    Public Sub New()
    End Sub

    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Me.New()
        Dim asOrEqualsToken As Boolean

        ' For example, "r As New Reader()" and "r = Open()" become declarations, while
        ' "someStream" stays an expression.
        For j As Integer = startIndex To endIndex
            Dim t As Token = line.Tokens.Token(j)
            If t.IsAsToken OrElse t.IsEqualsToken Then
                asOrEqualsToken = True
                Exit For
            End If
        Next

        If asOrEqualsToken Then
            _varDef = New VariableDefinition(line, startIndex, endIndex)
        Else
            _statement = New StatementTokenCollection(line.Tokens, startIndex, endIndex)
        End If



    End Sub

    Private Function IsVariableDefinition() As Boolean
        If _varDef Is Nothing Then Return False
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If IsVariableDefinition Then
            Dim s As String = _varDef.ToTargetLanguage
            ' A variable definition converts as a statement ending in ";", and that semicolon
            ' cannot appear inside the using parentheses.
            s = Replace(s, ";", "")
            Return s
        Else
            Return _statement.ToTargetLanguage
        End If
    End Function
End Class
