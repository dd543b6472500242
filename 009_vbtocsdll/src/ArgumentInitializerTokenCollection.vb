''' <summary>
''' Default-value initializer tokens of a procedure argument. It adds nothing to
''' VariableConstantInitializerTokenCollection beyond typing.
''' </summary>
Public NotInheritable Class ArgumentInitializerTokenCollection
    Inherits VariableConstantInitializerTokenCollection

    ''' <summary>
    ''' Creates a new empty ArgumentInitializerTokenCollection object.
    ''' </summary>
    ''' 
    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Creates a new ArgumentInitializerTokenCollection object from a range of tokens in another
    ''' token collection.
    ''' </summary>
    ''' <param name="tokenCollection">Existing TokenCollection object (the source) that contains the desired tokens.</param>
    ''' <param name="startIndex">Integer containing the index of the first token in the source token collection.</param>
    ''' <param name="endIndex">Integer containing the index of the last token in the source token collection.</param>
    ''' 
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class
