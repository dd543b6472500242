Option Explicit On 

''' <summary>
''' Abstract base for numeric literals. IsNumericToken lets callers test for any number without
''' naming each literal subclass.
''' </summary>
Public MustInherit Class NumericToken
    Inherits LiteralToken

    '-------- reserved constructors --------------------------------------------
    Protected Sub New()
    End Sub

    '-------- Copy Constructor - all current overriding classes should implement 
    '-------- the same copy constructor ----------------------------------------
    Protected Sub New(ByVal t As Token)
        ' Subclasses use this same signature, so an existing token can be re-created as a specific
        ' numeric type.
        MyBase.New(t)
    End Sub

    '-------- logical line constructors ----------------------------------------
    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    ''' <summary>
    ''' True for every subclass unless one overrides it again.
    ''' </summary>
    Public Overrides Function IsNumericToken() As Boolean
        Return True
    End Function
End Class
