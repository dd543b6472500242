''' <summary>
''' Closing line of a Namespace block. For J# it is not converted. Otherwise a namespace that is
''' both qualified and nested gets one closing brace per name term, and every other case, including
''' an exception, uses the base closing text.
''' </summary>
Public NotInheritable Class EndNamespaceLine
    Inherits AggregateClosureLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(NamespaceLine)
        End Get
    End Property

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Try
            Dim startingNamespace As NamespaceLine = CType(StartingLine, NamespaceLine)
            If IsNothing(startingNamespace) Then Return MyBase.ToTargetLanguage()
            ' For a qualified, nested Namespace A.B.C, the three name terms produce three closing
            ' braces on separate lines.
            If startingNamespace.IsQualifiedNamespace AndAlso startingNamespace.IsNestedNamespace Then
                Dim s As String = ""
                For i As Integer = 0 To startingNamespace.Name.Terms.Contents.Count - 1
                    If i > 0 Then s &= vbNewLine
                    s &= "}"
                Next
                Return s
            Else
                Return MyBase.ToTargetLanguage()
            End If
        Catch ex As Exception
            HandleException(ex)
            Return MyBase.ToTargetLanguage()
        End Try
    End Function

    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            If TargetLanguage = TargetLanguageType.JSharp Then Return False
            Return True
        End Get
    End Property

End Class
