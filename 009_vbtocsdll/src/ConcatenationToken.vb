''' <summary>
''' Represents the VB string concatenation operator &amp; as an operator token, reports itself as a
''' string operator, and converts to + in the target language.
''' </summary>
Public NotInheritable Class ConcatenationToken
    Inherits OperatorToken

#Region "Constructors"

    Public Sub New()
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
                   ByVal logicalLineIndex As Integer, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, inAttribute)
    End Sub

#End Region

#Region "Properties"

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "&"
        End Get
    End Property

#End Region

    Public Overrides Function IsConcatenationToken() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Marks &amp; as a string operator for any caller that checks IsStringOperator.
    ''' </summary>
    Public Overrides Function IsStringOperator() As Boolean
        Return True
    End Function

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "+"
    End Function

End Class
