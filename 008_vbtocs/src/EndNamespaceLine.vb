''' <summary>
''' Closes a Namespace block. For a namespace that is both qualified and nested, it emits one
''' closing brace per name term. Every other case, and any exception, falls back to the base closing
''' text. Nothing is converted when the target is J#.
''' </summary>
Public NotInheritable Class EndNamespaceLine
    Inherits AggregateClosureLine

    '-------------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()
    End Sub
    '-------------------------------------------------------------------------------
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    '-------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
            Return GetType(NamespaceLine)
        End Get
    End Property
    '-------------------------------------------------------------------------------
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Try
            Dim s As NamespaceLine = CType(Me.StartingLine, NamespaceLine)
            ' Without a matching NamespaceLine there is no name to count, so the base text is
            ' used.
            If IsNothing(s) Then Return MyBase.ToTargetLanguage("")

            If Not s.IsQualifiedNamespace Then Return MyBase.ToTargetLanguage("")
            If Not s.IsNestedNamespace Then Return MyBase.ToTargetLanguage("")

            Dim result As String = ""

            ' Example: a nested namespace named A.B.C has three terms and yields "}" CRLF "}" CRLF
            ' "}", with line breaks only between braces.
            For i As Integer = 0 To s.Name.Terms.Contents.Count - 1
                If i > 0 Then _
                result &= vbCrLf
                result &= "}"
            Next
            Return result

        Catch ex As Exception
            ' The error is reported and the line still closes with the base text instead of
            ' failing.
            handleException(ex)
            Return MyBase.ToTargetLanguage("")
        End Try
    End Function
    '------------------------------------------------------
    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            If TargetLanguage = TargetLanguageType.JSharp Then
                Return False
            Else : Return True
            End If
        End Get
    End Property
    '-------------------------------------------------------------------------------
End Class
