''' <summary>
''' Converts an #ExternalSource directive into a #line directive that carries the same path and line
''' number.
''' </summary>
Public NotInheritable Class ExternalSourceLine
    Inherits AggregateLogicalLine

    Public Property Path() As String
        Get
            Return m_Path
        End Get
        Set(ByVal Value As String)
            m_Path = Value
        End Set
    End Property
    Private m_Path As String

    Public Property ExternalLineNumber() As Integer
        Get
            Return m_ExternalLineNumber
        End Get
        Set(ByVal Value As Integer)
            m_ExternalLineNumber = Value
        End Set
    End Property
    Private m_ExternalLineNumber As Integer

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            If u.Tokens.FirstLogicalToken.IsPoundExternalSourceToken Then Return True
            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        ' At least six logical tokens are required. The path and number come from the third and
        ' fifth, so in #ExternalSource ( "a.vb" , 12 ) they are "a.vb" and 12.
        If LogicalTokenCount < 6 Then Return False
        Path = ThirdLogicalToken.Value
        ExternalLineNumber = FifthLogicalToken.Value
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The number is written before the quoted path, the order that the C# #line directive
        ' uses.
        Return "#line " & ExternalLineNumber & " """ & Path & """"
    End Function
End Class
