Option Explicit On 

''' <summary>
''' Base for every On Error form. Its Match needs only On and Error as the first two tokens, so it
''' accepts more lines than any subclass test.
''' </summary>
Public MustInherit Class OnErrorLine
    Inherits NonAggregateLogicalLine

    '-------- reserved constructors --------------------------------------------
    Protected Sub New()
        MyBase.New()
    End Sub

    '-------- UndefinedLine copy constructor -----------------------------------
    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    '-------- Determine if a ul matches an instance of this logical line class -
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' Fewer than two tokens cannot hold On and Error.
            If u.LogicalTokenCount < 2 Then
                Return False
            End If
            If u.FirstLogicalToken.IsOnToken() _
                AndAlso u.SecondLogicalToken.IsErrorToken() Then
                Return True
            End If
            Return False
        End Get
    End Property

End Class
