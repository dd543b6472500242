''' <summary>
''' Abstract base for parenthesis tokens, built from a token collection, an index and an attribute
''' flag. ToTargetLanguage checks in a fixed order. If the subclass reports that the parenthesis
''' surrounds a generic type, it returns GenericTypeToken. Otherwise, if ForArray is set, it returns
''' ArrayToken. Only after both checks does it fall back to the base conversion. ForArray starts
''' False and changes only through its public setter.
''' </summary>
Public MustInherit Class ParenthesisToken
    Inherits SpecialCharacterToken

#Region "Extend Me"

    Public MustOverride ReadOnly Property ArrayToken() As String

    Public MustOverride Function IsAroundGenericType() As Boolean

    Public MustOverride Function GenericTypeToken() As String

#End Region

#Region "New"

    Protected Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Override"

    Private m_ForArray As Boolean = False

    Public Property ForArray() As Boolean
        Get
            Return m_ForArray
        End Get
        Set(ByVal value As Boolean)
            m_ForArray = value
        End Set
    End Property

    Public Overrides Function IsParenthesisToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As _
        LogicalLineTokenCollection, _
        ByVal logicalLineIndex As _
          Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If IsAroundGenericType() Then
            Return GenericTypeToken()
        End If
        If ForArray Then
            Return ArrayToken
        End If
        Return MyBase.ToTargetLanguage()
    End Function

#End Region

End Class
