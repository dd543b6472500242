''' <summary>
''' RaiseEvent section of a custom event, which has no C# form. It is output as a warning text, then
''' the original VB line, then an opening brace.
''' </summary>
Public Class CustomRaiseEventLine
    Inherits CustomEventSectionLine

    Protected Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsCustomRaiseEventLine() As Boolean
        Return True
    End Function

    Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.Tokens.AnyTokenIs(GetType(RaiseEventToken)) Then
                If u.Parent.IsCustomEventLine() Then
                    Return True
                End If
            End If
            Return False
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The opening brace is written here, paired with ShouldHaveBraceAfterLine returning False.
        ' EndRaiseEventLine writes "// }" for the matching end.
        Return " Warning - Custom RaiseEvent handlers not supported in C#" + vbCrLf + Text + vbCrLf + "{"
    End Function

    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property
End Class
