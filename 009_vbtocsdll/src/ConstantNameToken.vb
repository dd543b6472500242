''' <summary>
''' Names a constant declared by a Const line. When it is built from a token, a type-level constant
''' whose name matches its enclosing type is renamed and the clash is recorded as a conversion
''' problem.
''' </summary>
Public NotInheritable Class ConstantNameToken
    Inherits VariableConstantNameToken

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)

        ' This applies only outside a routine, since a local constant is not a member of the type.
        If Me.SameNameAsEnclosingType AndAlso IsNothing(Me.LogicalLine.ContainingRoutineLine) Then
            Me.RenameToken()
            Me.LogicalLine.AddConversionProblem(New MemberNamesSameAsEnclosingType(Me.LogicalLine))
        End If


    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)

    End Sub

#End Region

#Region "Properties"

    Public Property TypeName() As TypeNameToken

#End Region

    Public Property Expression() As ConstantExpressionTokenCollection

    Public Overrides Function IsConstantNameToken() As Boolean
        Return True
    End Function

End Class
