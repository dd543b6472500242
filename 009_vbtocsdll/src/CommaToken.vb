' Comma separator token, written with a space after it and optional extra text before it.
Option Strict On
Public NotInheritable Class CommaToken
    Inherits SpecialCharacterToken

    ''' <summary>
    ''' Text written before the separator; empty unless a caller sets it.
    ''' </summary>
    Private m_OptionalParameters As String = ""

    Public Property OptionalParameters() As String
        Get
            Return m_OptionalParameters
        End Get
        Set(ByVal Value As String)
            m_OptionalParameters = Value
        End Set
    End Property

    Public Overrides Function IsCommaToken() As Boolean
        Return True
    End Function

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub

#Region "Language Literal"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ","
        End Get
    End Property
#End Region

#Region "Language Conversion"
    ''' <summary>
    ''' Emits the stored text, then a comma and a space: with OptionalParameters empty the result is
    ''' ", ", and with it set to "x" the result is "x, ".
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return OptionalParameters + ", "
    End Function
#End Region

End Class
