''' <summary>
''' Routine line kind that match rejects for every UndefinedLine. It gives Nothing for its name
''' token and identifying token type, and its constructor calls the parameterless base without using
''' its argument.
''' </summary>
Public Class OperatorLine
         Inherits RoutineLineAbstract

    Public Sub New( _
    ByVal u As UndefinedLine)
        MyBase.new()
    End Sub

    Protected Overrides Function CreateNameToken( _
    ByVal t As Token) As AggregateNameToken
        Return Nothing
    End Function

    Public Shared Function match( _
    ByVal u As UndefinedLine) As Boolean
        Return False
    End Function

    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return Nothing
        End Get
    End Property

End Class
