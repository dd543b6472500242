''' <summary>
''' Bare Else branch of an If block, accepted when the first logical token is Else and converted to
''' the single keyword else.
''' </summary>
Public NotInheritable Class ElseLine
    Inherits ElseLineAbstract

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsElseLine() As Boolean
        Return True
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' An empty line is rejected before its first token is read.
            If u.LogicalTokenCount = 0 Then Return False
            If u.FirstLogicalToken.IsElseToken Then Return True
            Return False
        End Get
    End Property

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "else"
    End Function


End Class
