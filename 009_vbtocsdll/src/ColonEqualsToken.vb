' Token for the := that names an argument in a call or attribute.
Option Strict On
Public NotInheritable Class ColonEqualsToken
    Inherits AssignmentToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub

    Public Overrides Function IsColonEqualsToken() As Boolean
        Return True
    End Function

#Region "Language literal"

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ":="
        End Get
    End Property
#End Region


#Region "Converting to Target Language"
    ''' <summary>
    ''' Inside an attribute a named argument is written with = in place of :=; elsewhere nothing is
    ''' written for the operator.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If IsInAttribute Then Return "="
        Return ""
    End Function
#End Region
End Class
