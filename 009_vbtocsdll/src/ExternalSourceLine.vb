''' <summary>
''' Turns a #ExternalSource directive line into a #line directive. Match picks lines that begin with
''' the pound-ExternalSource token, Parse extracts the path and line number, and ToTargetLanguage
''' writes them out.
''' </summary>
Public NotInheritable Class ExternalSourceLine
    Inherits AggregateLogicalLine

    Private m_Path As String
    Public Property Path() As String
        Get
            Return m_Path
        End Get
        Set(ByVal Value As String)
            m_Path = Value
        End Set
    End Property

    Private m_ExternalLineNumber As Integer
    Public Property ExternalLineNumber() As Integer
        Get
            Return m_ExternalLineNumber
        End Get
        Set(ByVal Value As Integer)
            m_ExternalLineNumber = Value
        End Set
    End Property

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            If u.Tokens.FirstLogicalToken.IsPoundExternalSourceToken Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        ' In #ExternalSource("a.vb", 12) the six tokens are the keyword, "(", the path, ",", 12
        ' and ")", so the path is the third token and the number the fifth. CInt throws if the
        ' fifth token is not numeric.
        If LogicalTokenCount < 6 Then Return False
        Path = ThirdLogicalToken.Value
        ExternalLineNumber = CInt(FifthLogicalToken.Value)
        Return True
    End Function

    Public Overrides Function ToTargetLanguage( _
    Optional ByVal Qualifier As String = "") As String
        ' Writes the line number first and then the path in double quotes.
        Return "#line " & ExternalLineNumber & " """ & Path & """"
    End Function

    Public Sub New()
        MyBase.New()
    End Sub

End Class
