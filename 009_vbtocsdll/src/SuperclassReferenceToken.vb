''' <summary>
''' Type name token for a referenced superclass. Its translation appends the enclosing class line's
''' generic definition, when there is one, to the base type-name output.
''' </summary>
Public NotInheritable Class SuperclassReferenceToken
    Inherits TypeNameToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Overrides Function IsSuperclassReferenceToken() As Boolean
        Return True
    End Function

    Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim x As String = MyBase.ToTargetLanguage
        ' The suffix is added only when the logical line's parent is a class line; elsewhere the
        ' base type name is returned unchanged.
        If LogicalLine.Parent.IsClassLine Then
            Dim f As ClassLine = CType(LogicalLine.Parent, ClassLine)
            If f.GenericDefinition IsNot Nothing Then
                x &= f.GenericDefinition.ToTargetLanguage()
            End If
        End If
        Return x
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal InAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, InAttribute)
    End Sub

    Overrides Function IsTypeReference() As Boolean
        Return True
    End Function


End Class
