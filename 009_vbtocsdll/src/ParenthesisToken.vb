' Abstract base for parenthesis tokens. Subclasses supply the text used around generic types and
' the text used for arrays. ToTargetLanguage emits the generic text when IsAroundGenericType is
' True and the array text when ForArray is set. Otherwise it falls back to the inherited
' conversion.
Option Explicit On 

Public MustInherit Class ParenthesisToken
    Inherits SpecialCharacterToken

    Protected Sub New()
    End Sub

    ''' <summary>
    ''' This starts False and is changed only through the ForArray property, so a parenthesis is
    ''' treated as an array bracket only after something sets it.
    ''' </summary>
    Private m_ForArray As Boolean = False
    Public Property ForArray() As Boolean
        Get
            Return m_ForArray
        End Get
        Set(ByVal Value As Boolean)
            m_ForArray = Value
        End Set
    End Property

    Public Overrides Function IsParenthesisToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The generic-type test runs first, so it wins even when ForArray is also set.
        If IsAroundGenericType() Then
            Return GenericTypeToken()
        End If
        If ForArray Then
            Return ArrayToken
        End If
        ' The base call is made without passing the qualifier, so the inherited conversion always
        ' gets the default qualifier.
        Return MyBase.ToTargetLanguage()
    End Function
    Public MustOverride Function IsAroundGenericType() As Boolean
    Public MustOverride Function GenericTypeToken() As String

    Public MustOverride ReadOnly Property ArrayToken() As String
End Class
