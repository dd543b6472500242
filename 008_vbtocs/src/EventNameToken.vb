''' <summary>
''' Represents the name declared on an event line. It builds the delegate-creation expression used
''' when a handler is attached to the event, and it reads the Shared modifier from the event line
''' that contains it. The constructors only forward to DefiningIdentifierToken.
''' </summary>
Public NotInheritable Class EventNameToken : Inherits DefiningIdentifierToken
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
                    ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Overrides Function IsEventNameToken() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' If the event line declares no delegate type, the delegate type is the event's fully
    ''' qualified name with "EventHandler" added. For example, event Foo.Changed with handler tokens
    ''' "OnChanged" gives "new Foo.ChangedEventHandler(OnChanged)". If the line does declare a
    ''' delegate, that delegate's fully qualified name is used instead.
    ''' </summary>
    Public Overrides Function TargetLanguageEventHandler(ByVal delegateTokens As DelegateTokenCollection, Optional ByVal qualifier As String = "") As String
        Try
            ' If the containing line is not an EventLine, DirectCast throws. The exception is
            ' passed to HandleException and the method returns an empty string.
            Dim containingEventLine As EventLine = DirectCast(LogicalLine(), EventLine)
            If IsNothing(containingEventLine) Then Return ""
            Dim returnString As String = ""
            If IsNothing(containingEventLine.Delegate) Then
                returnString = "new " & FullyQualifiedName & "EventHandler(" & delegateTokens.ToTargetLanguage(qualifier) & ")"
            Else
                returnString = "new " & containingEventLine.Delegate.FullyQualifiedName & "(" & delegateTokens.ToTargetLanguage(qualifier) & ")"
            End If
            Return returnString
        Catch ex As Exception
            ModMain.HandleException(Project, ex)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Only an event line carries the modifiers checked here, so a token on any other kind of line
    ''' reports False.
    ''' </summary>
    Public Overrides Function IsShared() As Boolean
        Dim containingLine As LogicalLine = LogicalLine()
        If containingLine.IsEventLine Then
            Dim containingEventLine As EventLine = DirectCast(containingLine, EventLine)
            Return containingEventLine.Modifiers.IsShared
        End If
        Return False
    End Function

End Class
