''' <summary>
''' Closes a property Get block in the generated output. When the matching PropertyGetLine asks for
''' a return variable, ToTargetLanguage adds a final return of it before the closing brace, unless
''' the preceding significant line already returns or exits the block.
''' </summary>
Public NotInheritable Class EndGetLine
    Inherits EndRoutineLine

    '-------------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()
    End Sub
    '-------------------------------------------------------------------------------
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    '-------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
            Return GetType(PropertyGetLine)
        End Get
    End Property
    '-------------------------------------------------------------------------------
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim get0 As PropertyGetLine = CType(StartingLine, PropertyGetLine)

        ' Example: a getter whose last statement assigns to the return variable ends with "return
        ' returnValue;" and then "}", while one whose last significant line is a Return gets only
        ' "}", so no second return follows the first.
        If get0.GenerateReturnVariable Then
            Dim previous As LogicalLine = Me.PreviousSigificantLine
            If Not previous.IsReturnLine AndAlso Not previous.IsExitAggregateLine Then
                Return "return returnValue;" & vbCrLf & "}"
            End If
        End If

        Return "}"
    End Function
    '-------------------------------------------------------------------------------
End Class
