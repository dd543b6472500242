Option Strict Off
Option Explicit On
''' <summary>
''' Name token of a Property declaration, created by PropertyLine.CreateNameToken.
''' </summary>
Public NotInheritable Class PropertyNameToken
    Inherits RoutineNameToken

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal t As Token)

        ' This token was converted by some other thing (probably an IdentifierToken)
        ' into this type, so all that we need to do is copy that others
        ' contents directly into this one.
        '###############################################################################
        MyBase.New(t)

    End Sub
	
	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal InAttribute As Boolean)
		
		' base token does the work
        '###############################################################################
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, InAttribute)
		
	End Sub
	
    Public Overrides Function IsPropertyNameToken() As Boolean

        ' Overrides the empty virtual method in BaseToken
        '###############################################################################
        Return True

    End Function

    ''' <summary>
    ''' Returns False so a property name is never taken for a method name, although it derives from
    ''' RoutineNameToken.
    ''' </summary>
    Public Overrides Function IsMethodNameToken() As Boolean
        ' needed to distinguish from the other kind 
        Return False

    End Function

End Class
