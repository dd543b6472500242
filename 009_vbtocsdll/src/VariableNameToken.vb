''' <summary>
''' Name token of a variable. When it is built from a token with the same name as its enclosing type
''' and lies outside any routine, it renames itself and records a MemberNamesSameAsEnclosingType
''' problem on its line. Its type is read from its definition, Nothing when there is none, and
''' assignments to Type are ignored.
''' </summary>
Public Class VariableNameToken
    Inherits VariableConstantNameToken

#Region " Constructors "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
        If SameNameAsEnclosingType() AndAlso IsNothing(LogicalLine.ContainingRoutineLine) Then
            Me.RenameToken()
            Me.LogicalLine.AddConversionProblem(New MemberNamesSameAsEnclosingType(LogicalLine))
        End If
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Sub New(ByVal s As String)
        MyBase.New(s)
    End Sub

#End Region

    Overrides Function IsVariableNameToken() As Boolean
        Return True
    End Function

#Region " Type "

    Public Overrides Property Type() As IIdentifierDefinition
        Get
            If IsNothing(Definition) Then
                Return Nothing
            Else
                Return Definition.Type
            End If
        End Get
        Set(ByVal Value As IIdentifierDefinition)
            'do nothing
        End Set
    End Property

#End Region

End Class
