''' <summary>
''' What any member, source or external, answers about itself: its arguments, its type and how it is
''' declared.
''' </summary>
Public Interface IMember
    ReadOnly Property Arguments() As ArgumentDefinitionCollection
    Property Type() As IIdentifierDefinition
    ReadOnly Property ModuleName() As String
    Function IsMethod() As Boolean
    Function IsProperty() As Boolean
    Function IsVariable() As Boolean
    Function IsUnknown() As Boolean
    Function IsShared() As Boolean
    Function IsField() As Boolean
    ReadOnly Property IsArray() As Boolean
    Default ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
    Function TargetLanguageEventHandler(ByVal delegateTokens As DelegateTokenCollection, Optional ByVal qualifier As String = "") As String
End Interface
