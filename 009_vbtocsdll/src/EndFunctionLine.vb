''' <summary>
''' Closing line of a Function, written as a closing brace. When the function uses a generated
''' return variable and the previous significant line is neither a return nor an Exit Function,
''' return returnValue; is added before the brace.
''' </summary>
Public NotInheritable Class EndFunctionLine
    Inherits EndFunctionOrSubLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(FunctionLine)
        End Get
    End Property

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Without a matched Function line there is nothing to check, so only the brace is written.
        If IsNothing(StartingLine) Then Return "}"
        Dim fl As FunctionLine = CType(StartingLine, FunctionLine)
        If fl.GenerateReturnVariable Then
            Dim line As LogicalLine = PreviousSigificantLine
            If Not line.IsReturnLine AndAlso Not line.IsExitFunctionLine Then
                Return "return returnValue;" & vbNewLine & "}"
            End If
        End If
        Return "}"
    End Function


End Class
