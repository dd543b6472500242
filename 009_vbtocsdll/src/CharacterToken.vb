''' <summary>
''' Literal token for a VB character literal that is written back to VB as "x"c, rendered for C# as
''' a single-quoted char literal, and whose definition is the System.Char type.
''' </summary>
Public NotInheritable Class CharacterToken
    Inherits LiteralToken
    Public Sub New()
        'do nothing
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    Public Sub New(ByVal c As Char)
        Me.New()
        Me.Value = c
    End Sub
    Public Sub New(ByVal c As String)
        Me.New()
        Me.Value = c
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)
    End Sub
    Public Overrides Function IsCharacterToken() As Boolean
        'copied automatically by MakeNodes add-in
        Return True
    End Function
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' A doubled-quote value becomes '\"', an apostrophe becomes '\'' and a backslash becomes
        ' '\\'; any other value is quoted as it stands, e.g. A becomes 'A'.
        Select Case Value
            Case """""" : Return "'\"" + "'"
            Case "'" : Return "'\''"
            Case "\" : Return "'\\'"
            Case Else
                Return "'" & Value & "'"
        End Select
    End Function
    Public Overrides Function Definition() As IIdentifierDefinition
        Return ExternalType.InstanceFor(GetType(Char))
    End Function
    ''' <summary>
    ''' Value is inserted unescaped, so a doubled-quote value gives """"c.
    ''' </summary>
    Public Overrides ReadOnly Property ToVB() As String
        Get
            Return """" + Value + """c"
        End Get
    End Property
End Class
