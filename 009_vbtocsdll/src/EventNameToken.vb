' Defining token for an event's name. It builds the delegate construction used when a handler is
' attached, and reports whether the event is shared, both by reading the EventLine it belongs to.
Option Strict On
Option Explicit On 

Public NotInheritable Class EventNameToken
Inherits DefiningIdentifierToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Overrides Function IsEventNameToken() As Boolean
        Return True
    End Function

    Public Overrides Function TargetLanguageEventHandler(ByVal delegateTokens As DelegateTokenCollection, Optional ByVal qualifier As String = "") As String
        Try
            Dim l As EventLine = CType(LogicalLine, EventLine)
            ' A line of another type makes the cast throw; the catch then reports the exception
            ' and returns an empty string.
            If IsNothing(l) Then Return ""
            Dim s As String = ""
            ' With no As type, the result is new, then this name's fully qualified form plus
            ' EventHandler, matching the NameEventHandler type that EventLine declares; otherwise
            ' the As type's fully qualified name is used.
            If IsNothing(l.Delegate) Then
                s = "new " & FullyQualifiedName & "EventHandler(" & delegateTokens.ToTargetLanguage(qualifier) & ")"
            Else
                s = "new " & l.Delegate.FullyQualifiedName & "(" & delegateTokens.ToTargetLanguage(qualifier) & ")"
            End If
            Return s
        Catch ex As System.Exception
            ModMain.HandleException(Project, ex)
            Return ""
        End Try
    End Function

    Public Overrides Function IsShared() As Boolean
        Dim l As LogicalLine = LogicalLine()
        ' The event is shared only when its owning line is an EventLine whose modifiers include
        ' Shared; any other line gives False.
        If l.IsEventLine Then
            Dim el As EventLine = CType(l, EventLine)
            Return el.Modifiers.IsShared
        End If
        Return False
    End Function

End Class
