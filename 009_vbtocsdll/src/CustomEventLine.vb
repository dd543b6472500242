''' <summary>
''' Opening line of a VB Custom Event block, matched when the line has both an Event and a Custom
''' token. It supplies event-specific pieces to the named aggregate base: a plain modifier
''' collection, a CustomEventNameToken for the name, and EventToken as the identifying token. From
''' modifiers, type and name it writes a C# event declaration.
''' </summary>
Public Class CustomEventLine
    Inherits NamedAggregrateLogicalLine

    Protected Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsCustomEventLine() As Boolean
        Return True
    End Function

    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New ModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New CustomEventNameToken(t)
    End Function

    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(EventToken)
        End Get
    End Property

    Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.Tokens.AnyTokenIs(GetType(EventToken)) Then
                If u.Tokens.AnyTokenIs(GetType(CustomToken)) Then
                    Return True
                End If
            End If
            Return False
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Example: modifiers "public", type "EventHandler" and name "Changed" give "public event
        ' EventHandler Changed". Empty modifiers leave a leading space.
        Return Modifiers.ToTargetLanguage() & " event " & Type.ToTargetLanguage() & " " & Name.ToTargetLanguage()
    End Function
End Class
