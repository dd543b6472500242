''' <summary>
''' Recognizes a #End If directive line and converts it to #endif; as a closure line it ends the
''' aggregate opened by a ConditionalIfThenLine.
''' </summary>
Public NotInheritable Class ConditionalEndIfLine
    Inherits AggregateClosureLine

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)

    End Sub

#End Region

    Public Overrides Function IsConditionalLine() As Boolean
        Return True
    End Function


    ''' <summary>
    ''' Returns whether a portion of an UndefinedLine is in the form of a ConditionalEndIfLine
    ''' </summary>
    ''' <returns>A Boolean value.</returns>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' Needs two tokens, #End followed by If, so a bare #End does not match.
            If u.LogicalTokenCount < 2 Then
                Return False
            Else
                If u.FirstLogicalToken.IsPoundEndToken AndAlso _
                   u.SecondLogicalToken.IsIfToken Then
                    Return True
                Else
                    Return False
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Names the line type this line closes, which lets aggregation pair each #End If with a #If
    ''' line.
    ''' </summary>
    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
            Return GetType(ConditionalIfThenLine)
        End Get
    End Property

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "#endif"
    End Function

End Class
