''' <summary>
''' Represents a Declare statement and turns it into an external method declaration preceded by an
''' import attribute. Match accepts a line holding a Declare token. Parse then reads the modifiers,
''' the charset, the name, Lib, Alias and the parenthesized arguments into properties, and
''' ToTargetLanguage assembles the attribute and signature from them. Subclasses supply the name
''' token and the return type text. Building the line from an UndefinedLine also flags its file as
''' needing interop services.
''' </summary>
Public MustInherit Class ExternalMethodLine
    Inherits NonAggregateLogicalLine
    Public MustOverride ReadOnly Property NameToken() As ExternalMethodNameToken
    Protected MustOverride Function TargetLanguageReturnType() As String

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        ' The import attribute lives in the interop services namespace, so the owning file is told
        ' to bring it in.
        ul.File.NeedsInteropServices = True
    End Sub

    Public Shared Function TestFunction() As Boolean
        Return True
    End Function

    Public Property Name() As ExternalMethodNameToken
        Get
            Return m_Name
        End Get
        Set(ByVal Value As ExternalMethodNameToken)
            m_Name = Value
        End Set
    End Property
    Private m_Name As ExternalMethodNameToken

    Public Overrides Property Modifiers() As ModifierTokenCollection
        Get
            Return m_Modifiers
        End Get
        Set(ByVal Value As ModifierTokenCollection)
            m_Modifiers = Value
        End Set
    End Property
    Private m_Modifiers As ModifierTokenCollection

    Public Property CharsetModifier() As CharsetModifierToken
        Get
            Return m_CharsetModifier
        End Get
        Set(ByVal Value As CharsetModifierToken)
            m_CharsetModifier = Value
        End Set
    End Property
    Private m_CharsetModifier As CharsetModifierToken

    Public Property Arguments() As ArgumentDefinitionCollection
        Get
            Return m_Arguments
        End Get
        Set(ByVal Value As ArgumentDefinitionCollection)
            m_Arguments = Value
        End Set
    End Property
    Private m_Arguments As ArgumentDefinitionCollection

    Public Property LibraryName() As ExternalMethodLibToken
        Get
            Return m_LibraryName
        End Get
        Set(ByVal Value As ExternalMethodLibToken)
            m_LibraryName = Value
        End Set
    End Property
    Private m_LibraryName As ExternalMethodLibToken

    Public Property AliasName() As ExternalMethodAliasToken
        Get
            Return m_AliasName
        End Get
        Set(ByVal Value As ExternalMethodAliasToken)
            m_AliasName = Value
        End Set
    End Property
    Private m_AliasName As ExternalMethodAliasToken

    Public Overridable ReadOnly Property IsSub() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property IsFunction() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overloads Shared ReadOnly Property [Match](ByVal u As UndefinedLine) As Boolean
        Get
            ' A line qualifies when a Declare token appears anywhere in it, not only first, so
            ' modifiers such as Private may come before it.
            If u.LogicalTokenCount = 0 Then Return False
            If u.Tokens.AnyTokenIs(GetType(DeclareToken)) Then Return True
            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        ' Every parsed field is cleared first, so a failed or repeated parse leaves no values from
        ' an earlier one.
        Name = Nothing
        Modifiers = Nothing
        Arguments = Nothing
        CharsetModifier = Nothing
        LibraryName = Nothing
        AliasName = Nothing

        ' Get modifiers
        Dim indexOfDeclare As Integer = Me(GetType(DeclareToken), 0)
        If indexOfDeclare = -1 Then Return False
        ' The tokens in front of Declare, from the first logical token up to the one just before
        ' Declare, become the modifiers.
        Modifiers = New ModifierTokenCollection(Me.Tokens, FirstLogicalToken.LogicalLineIndex, indexOfDeclare - 1)

        ' Get optional ansi/unicode specifier
        If CType(Tokens.Contents(indexOfDeclare + 1), Token).IsCharsetModifierToken Then CharsetModifier = CType(Tokens.Contents(indexOfDeclare + 1), CharsetModifierToken)

        ' Get name of Function or Sub
        Name = NameToken
        ' NameToken comes from the subclass; if no name is found, the whole parse fails.
        If Name Is Nothing Then Return False

        ' Get library name
        Dim indexOfLib As Integer = Me(GetType(LibToken), 0)
        If indexOfLib = -1 Then Return False
        ' The token right after Lib is wrapped as the library name; a Declare line without Lib
        ' fails to parse.
        LibraryName = New ExternalMethodLibToken(CType(Tokens.Contents(indexOfLib + 1), Token))

        ' Get optional external name
        Dim indexOfAlias As Integer = Me(GetType(AliasToken), 0)
        ' Alias is optional; when it is present, the token after it becomes the entry point name.
        If indexOfAlias <> -1 Then
            ' Get external name
            AliasName = New ExternalMethodAliasToken(CType(Tokens.Contents(indexOfAlias + 1), Token))
        End If

        ' Get argument definitions
        Dim indexOfOpenParen As Integer = Me(GetType(LeftParenToken), 0)
        If indexOfOpenParen = -1 Then Return False
        ' Taking the last right parenthesis keeps any parentheses nested in the argument
        ' definitions inside the range.
        Dim indexOfCloseParen As Integer = IndexOfLastTokenType(GetType(RightParenToken))
        If indexOfCloseParen = -1 Then Return False
        ' Empty parentheses count as a successful parse and leave Arguments as Nothing, which
        ' ToTargetLanguage writes as an empty list.
        If indexOfOpenParen = indexOfCloseParen - 1 Then Return True
        Arguments = New ArgumentDefinitionCollection(Me, indexOfOpenParen + 1, indexOfCloseParen - 1)

        Return True
    End Function

    Private Function ClsCompliantAttribute() As String
        ' The CLS-compliance attribute line is added only when the argument collection reports
        ' that it is not CLS compliant; no arguments means no attribute.
        If Arguments Is Nothing Then Return ""
        If Arguments.IsClsCompliant Then Return ""
        Return TargetCLSCompliantAttribute & ControlChars.CrLf
    End Function

    ''' <summary>
    ''' Expects a successful Parse, because LibraryName and Name are used without checks. For
    ''' example, a Declare with no Alias, no charset and no modifiers gets ExactSpelling=true,
    ''' CharSet=CharSet.Ansi and SetLastError=true, and then a public declaration.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim ts As String = ClsCompliantAttribute()
        ts = ts & TargetExternalMethodDllImportPrefix & LibraryName.ToTargetLanguage
        ' EntryPoint names the exported function when the declared name differs from it.
        If Not IsNothing(AliasName) Then ts = ts & ",EntryPoint=" & AliasName.ToTargetLanguage & ""
        ts = ts & ", ExactSpelling=true"
        If Not IsNothing(CharsetModifier) Then
            ts = ts & ", CharSet=CharSet." & CharsetModifier.ToTargetLanguage
        Else
            ' With no Ansi, Unicode or Auto in the source, Ansi is written out explicitly, which
            ' matches the default for a VB Declare.
            ts = ts & ", CharSet=CharSet.Ansi"
        End If
        ts = ts + ", SetLastError=true)" & TargetExternalMethodDllImportClosing & ControlChars.CrLf

        Dim ad As ArgumentDefinition
        Dim i As Integer

        ' When no modifiers were parsed, the declaration is written as public.
        If Not IsNothing(Modifiers) Then
            Modifiers.ForcePublicIfNoVisibilitySpecified()
            ts = ts & Modifiers.ToTargetLanguage() & " "
        Else
            ts = ts & "public "
        End If
        ts = ts & TargetExternalMethodKeyword & " " & Me.TargetLanguageReturnType & " "

        ' Add the name of the external method
        ts = ts & Name.ToTargetLanguage() & "("

        ' Add the argument list

        i = 0
        If Not IsNothing(Arguments) Then
            For Each ad In Arguments.Contents
                ' The counter only marks the first argument, so a comma goes before every later
                ' one.
                If i = 0 Then
                    ts = ts & ad.ToTargetLanguage()
                Else
                    ts = ts & ", " & ad.ToTargetLanguage()
                End If
                i = i + 1
            Next ad
        End If
        ts = ts & ");"
        Return ts
    End Function
End Class
