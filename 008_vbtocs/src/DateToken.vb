''' <summary>
''' Literal token for date values written between # signs; it translates to a DateTime.Parse call
''' built from the literal text and reports DateTime as its type through ExternalType.
''' </summary>
Public NotInheritable Class DateToken
    Inherits LiteralToken

    Sub New()
        MyBase.new()
    End Sub
    Sub New(ByVal t As Token)
        MyBase.new(t)
    End Sub
    Public Overrides Function IsDateToken() As Boolean
        Return True
    End Function
    Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
    ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)
    End Sub
    Default ReadOnly Overloads Property Match(ByVal token As String) As Boolean
        Get
            ' A token counts as a date literal when its first and last characters are both #, as
            ' in #1/2/2000#.
            If Left(token, 1) = "#" Then _
            If Right(token, 1) = "#" Then _
            Return True
            Return False
        End Get
    End Property
    Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The # delimiters are replaced by quote characters before the text is placed inside the
        ' DateTime.Parse call.
        Dim s As String = Replace(Value, "#", """")

        Return "DateTime.Parse(""" & s & """)"
    End Function
    Overrides Function Definition() As IIdentifierDefinition
        Return ExternalType.InstanceFor(GetType(DateTime))
    End Function

End Class
