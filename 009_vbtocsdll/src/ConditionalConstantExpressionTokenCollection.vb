''' <summary>
''' Holds the tokens of a #Const line's expression as a slice of another token collection between a
''' start and an end index.
''' </summary>
Public NotInheritable Class ConditionalConstantExpressionTokenCollection
    Inherits TokenCollection

#Region "Constructors"

    Public Sub New()

    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

#End Region


End Class
