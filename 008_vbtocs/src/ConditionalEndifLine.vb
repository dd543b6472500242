' Handles the #End If line that closes a conditional-compilation block, matched by a #End token
' followed by If and emitted as #endif.
Option Strict On
Option Explicit On 

Public NotInheritable Class ConditionalEndIfLine
    Inherits AggregateClosureLine

Public Sub New()
    MyBase.New()
End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)

    End Sub
Public Overrides Function IsConditionalLine() As Boolean

    Return True
End Function
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean

        Get
            If u.LogicalTokenCount < 2 Then
                Return False
            End If

            ' Two tokens are required first so that SecondLogicalToken exists; #End followed by
            ' anything other than If does not match.
            If u.FirstLogicalToken.IsPoundEndToken AndAlso u.SecondLogicalToken.IsIfToken Then
                Return True
            End If
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Names ConditionalIfThenLine as the aggregate line that this closure ends.
    ''' </summary>
    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(ConditionalIfThenLine)
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "#endif"
    End Function
End Class
