Imports System

''' <summary>
''' Variable-name token marked numeric. The constructors only forward to VariableNameToken.
''' </summary>
Public NotInheritable Class NumericVariableNameToken
    Inherits VariableNameToken

    Public Sub New()
        MyBase.new()
    End Sub

    ''' <summary>
    ''' Builds from an existing token; what is taken from t is decided by VariableNameToken.
    ''' </summary>
    Public Sub New( _
    ByVal t As Token)
        MyBase.new(t)
    End Sub

    ''' <summary>
    ''' All four arguments pass through unchanged and in the same order to the VariableNameToken
    ''' constructor.
    ''' </summary>
    Public Sub New( _
    ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
    ByVal logicalLineIndex As Integer, _
    ByVal value As String, _
    ByVal InAttribute As Boolean)

        MyBase.new(logicalLineTokenCollection, logicalLineIndex, value, InAttribute)
    End Sub

    ''' <summary>
    ''' This is the only override in the class, and returning True is what sets it apart from a
    ''' plain VariableNameToken.
    ''' </summary>
    Public Overrides Function IsNumericVariableNameToken() As Boolean
        Return True
    End Function

End Class
