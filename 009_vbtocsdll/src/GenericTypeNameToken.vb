''' <summary>
''' Type name token for a generic type parameter. It reports itself as a generic type name. Its
''' ResolveTerm ignores the identifier and the protected flag, sets the term's resolution to
''' GENERIC_TYPE and returns True, so no further lookup happens here.
''' </summary>
Public Class GenericTypeNameToken
    Inherits TypeNameToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.new(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Overrides Function IsGenericTypeNameToken() As Boolean
        Return True
    End Function

    Public Overrides Default ReadOnly Property ResolveTerm(ByVal term as Term, Optional identifier as string = "", Optional Byval includeProtected as boolean = false) As Boolean
        get
            term.ResolutionType = ResolutionType.GENERIC_TYPE
            Return true
        end get
    end property
End Class
