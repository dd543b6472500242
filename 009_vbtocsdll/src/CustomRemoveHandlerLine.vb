''' <summary>
''' Opening line of a custom event's RemoveHandler section, written as the C# accessor keyword
''' "remove".
''' </summary>
Public Class CustomRemoveHandlerLine
    Inherits CustomEventSectionLine

    Protected Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    ''' <summary>
    ''' Both conditions are required, so a RemoveHandler statement outside a custom event line is
    ''' not taken.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.Tokens.AnyTokenIs(GetType(RemoveHandlerToken)) Then
                If u.Parent.IsCustomEventLine() Then
                    Return True
                End If
            End If
            Return False
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "remove"
    End Function
End Class
