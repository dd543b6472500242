Option Explicit On 

''' <summary>
''' Option Compare has no C# output, because OptionLine turns conversion off for every option line.
''' </summary>
Public NotInheritable Class OptionCompareLine
    Inherits OptionLine

    '-------- reserved constructors --------------------------------------------
    Public Sub New()
    End Sub

    '-------- UndefinedLine copy constructor -----------------------------------
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    '-------- Determine if a ul matches an instance of this logical line class -
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' Only the first two tokens are checked; OptionLine.Parse reads the setting later.
            If u.LogicalTokenCount < 2 Then
                Return False
            End If
            If u.FirstLogicalToken.IsOptionToken() _
                AndAlso u.SecondLogicalToken.IsCompareToken Then
                Return True
            End If
            Return False
        End Get
    End Property
End Class
