Option Explicit On 

''' <summary>
''' A variable name flagged as numeric, so callers can tell it apart from other VariableNameToken
''' instances.
''' </summary>
Public NotInheritable Class NumericVariableNameToken
    Inherits VariableNameToken

    '-------- reserved constructors --------------------------------------------
    Public Sub New()
    End Sub

    '-------- Copy Constructor - all current overriding classes should implement 
    '-------- the same copy constructor ----------------------------------------
    Public Sub New(ByVal t As Token)
        ' Needed so an existing token can be re-created as this type.
        MyBase.New(t)
    End Sub

    '-------- logical line constructors ----------------------------------------
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal InAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, InAttribute)
    End Sub

    ''' <summary>
    ''' Overrides the base answer only for numeric variable names.
    ''' </summary>
    Public Overrides Function IsNumericVariableNameToken() As Boolean
        Return True
    End Function

End Class
