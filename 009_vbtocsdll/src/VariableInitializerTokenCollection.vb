''' <summary>
''' Token collection holding a variable's initializer. Both constructors defer to the base, either
''' creating an empty collection or covering a token range.
''' </summary>
Public NotInheritable Class VariableInitializerTokenCollection
    Inherits VariableConstantInitializerTokenCollection

#Region " Constructors "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

#End Region

End Class
