Option Explicit On 


''' <summary>
''' A type name flagged as numeric, so callers can tell numeric type names apart from other
''' TypeNameToken instances.
''' </summary>
Public NotInheritable Class NumericTypeNameToken
    Inherits TypeNameToken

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
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    ''' <summary>
    ''' Overrides the base answer only for numeric type names.
    ''' </summary>
    Public Overrides Function IsNumericTypeNameToken() As Boolean
        Return True
    End Function

End Class
