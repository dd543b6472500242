''' <summary>
''' Holds the tokens of a parameter's default value and passes its range straight to the shared
''' variable and constant initializer base.
''' </summary>
Public NotInheritable Class ArgumentInitializerTokenCollection
    Inherits VariableConstantInitializerTokenCollection
    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub NEw(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class
