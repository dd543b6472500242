''' <summary>
''' Closing line of a property Get block, written as a closing brace. When the Get uses a generated
''' return variable and the previous significant line neither returns nor exits, return returnValue;
''' is added first.
''' </summary>
Public NotInheritable Class EndGetLine
    Inherits EndRoutineLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(PropertyGetLine)
        End Get
    End Property

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim getline As PropertyGetLine = CType(StartingLine, PropertyGetLine)
        If getline.GenerateReturnVariable Then
            Dim line As LogicalLine = PreviousSigificantLine
            ' Any exit aggregate line counts here, whereas EndFunctionLine accepts only an Exit
            ' Function line.
            If Not line.IsReturnLine AndAlso Not line.IsExitAggregateLine Then
                Return "return returnValue;" & vbNewLine & "}"
            End If
        End If
        Return "}"
    End Function


End Class
