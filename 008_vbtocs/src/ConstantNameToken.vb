' Name token for a declared constant, with TypeName and Expression properties. When the token is
' built from another token, a type-level constant that shares its enclosing type's name is renamed
' and reported, because C# does not allow a member to have the same name as its enclosing type.
Option Strict On
Option Explicit On 

Public NotInheritable Class ConstantNameToken
    Inherits VariableConstantNameToken


 
#Region " Member Variables "
    Private m_TypeName As TypeNameToken
    Private m_Expression As _
                    ConstantExpressionTokenCollection
#End Region

    Public Sub New()

        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)

        ' Only type-level constants are renamed; a local constant, whose line has a
        ' ContainingRoutineLine, keeps its name.
        If SameNameAsEnclosingType() AndAlso _
            IsNothing(LogicalLine.ContainingRoutineLine) Then
            RenameToken()
            ' Records a conversion problem on the owning line so that the rename is reported.
            LogicalLine.AddConversionProblem(New MemberNamesSameAsEnclosingType(LogicalLine))
        End If


    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
                        ByVal logicalLineIndex As Integer, _
                        ByVal value As String, _
                        ByVal inAttribute As Boolean)

        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub


    Public Property TypeName() As TypeNameToken
        Get
            Return m_TypeName
        End Get
        Set(ByVal Value As TypeNameToken)
            m_TypeName = Value
        End Set
    End Property
    Public Property Expression() As ConstantExpressionTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As ConstantExpressionTokenCollection)
            m_Expression = Value
        End Set
    End Property

    Public Overrides Function IsConstantNameToken() As Boolean
        Return True
    End Function
    
End Class
