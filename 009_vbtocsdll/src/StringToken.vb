''' <summary>
''' String literal token that keeps two forms of its text: the raw Value and an escaped
''' target-language literal rebuilt whenever Value is set. ToVB wraps the raw value in double
''' quotes, ToTargetLanguage returns the escaped copy, and Definition types the token as
''' System.String.
''' </summary>
Public Class StringToken
    Inherits LiteralToken

    Private m_TargetLanguageString As String

    Sub New()
        MyBase.New()
    End Sub

    Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub


    Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)
    End Sub


    Sub New(ByVal s As String)
        Me.New()
        Me.Value = s
    End Sub

    Property TargetLanguageString() As String
        Get
            Return Me.m_TargetLanguageString
        End Get
        Set(ByVal Value As String)
            Me.m_TargetLanguageString = Value
        End Set
    End Property

    Overrides Function IsStringToken() As Boolean
        Return True
    End Function

    ReadOnly Property ToCharacterToken() As CharacterToken
        Get
            Return New CharacterToken(LogicalLineTokenCollection, LogicalLineIndex, Value, IsInAttribute)
        End Get
    End Property

    ''' <summary>
    ''' Backslashes are doubled first so the escapes added afterwards are not doubled again. Then
    ''' each VB doubled quote becomes backslash-quote and each apostrophe becomes
    ''' backslash-apostrophe, so He said ""hi"" comes out as He said \"hi\" inside outer quotes.
    ''' </summary>
    Private Sub StoreTargetLanguageString()
        Dim s As String
        s = Replace(Value, "\", "\\")
        s = Replace(s, Chr(34) & Chr(34), "\" & Chr(34))
        s = Replace(s, "'", "\'")
        s = Chr(34) & s & Chr(34)
        TargetLanguageString = s
    End Sub

    Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return TargetLanguageString
    End Function

    Overrides ReadOnly Property ToVB() As String
        Get
            Return Chr(34) & Value & Chr(34)
        End Get
    End Property


    Overrides Function Definition() As IIdentifierDefinition
        Return ExternalType.InstanceFor(GetType(String)) '"System.String"
    End Function

    Overrides Property Value() As String
        Get
            Return MyBase.Value
        End Get
        Set(ByVal Value As String)
            ' The target string is rebuilt right after the base stores the value, so assigning
            ' Value is what fills TargetLanguageString.
            MyBase.Value = Value
            StoreTargetLanguageString()
        End Set
    End Property

End Class
