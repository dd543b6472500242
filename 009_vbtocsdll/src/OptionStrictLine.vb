Option Explicit On 

Public NotInheritable Class OptionStrictLine
    Inherits BinaryOptionLine

    '-------- reserved constructors --------------------------------------------
    Public Sub New()
        MyBase.New()
    End Sub
    '-------- UndefinedLine copy constructor -----------------------------------
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        ' Registers itself on the file so the setting can be found there. A second Option Strict
        ' line replaces the first, and the parameterless constructor does not register.
        File.OptionStrictLine = Me
    End Sub
    '-------- Determine if a ul matches an instance of this logical line class -
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' Only the first two tokens are checked; the setting is parsed later.
            If u.LogicalTokenCount < 2 Then
                Return False
            End If
            If u.FirstLogicalToken.IsOptionToken() _
                AndAlso u.SecondLogicalToken.IsStrictToken() Then
                Return True
            End If
            Return False
        End Get
    End Property
End Class
