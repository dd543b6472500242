''' <summary>
''' Represents an option line whose first two logical tokens are Option and Explicit. Match checks
''' that shape after first requiring at least two tokens. The constructor that wraps an
''' UndefinedLine records the new line in File.OptionExplicitLine.
''' </summary>
Public NotInheritable Class OptionExplicitLine
    Inherits BinaryOptionLine

#Region "New"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        File.OptionExplicitLine = Me
    End Sub

#End Region

#Region "Match"

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 2 Then
                Return False
            End If

            If u.FirstLogicalToken.IsOptionToken AndAlso u.SecondLogicalToken.IsExplicitToken Then
                Return True
            End If

            Return False
        End Get
    End Property

#End Region

End Class
