' Models the VB & operator as an operator token that reports itself as both a concatenation and a
' string operator, and emits + for the target because C# joins strings with +.
Option Strict On
Option Explicit On 

Public NotInheritable Class ConcatenationToken
    Inherits OperatorToken

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Builds the token at a given position in its logical line; the collection, index and
    ''' attribute flag go unchanged to OperatorToken.
    ''' </summary>
    Public Sub New( _
            ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
            ByVal logicalLineIndex As Integer, _
            ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, inAttribute)
    End Sub
    Public Overrides Function IsConcatenationToken() As Boolean
        Return True
    End Function
    Public Overrides Function IsStringOperator() As Boolean


        Return True

    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "&"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Return "+"
    End Function
End Class
