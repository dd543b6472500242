''' <summary>
''' Parses a VB Declare statement into modifiers, charset, name, library, alias and arguments, and
''' renders it as a DllImport-attributed external method declaration. Match picks undefined lines
''' containing a Declare token. Constructing from such a line marks its file as needing interop
''' services. Parse fills the fields that ToTargetLanguage reads, so it must succeed first.
''' Subclasses supply the name token and the return-type text, and may override IsSub and
''' IsFunction, which are False here.
''' </summary>
Public MustInherit Class ExternalMethodLine
    Inherits NonAggregateLogicalLine

    Public MustOverride ReadOnly Property NameToken() _
    As ExternalMethodNameToken


    Private m_Name As ExternalMethodNameToken
    Public Property Name() As ExternalMethodNameToken
        Get
            Return m_Name
        End Get
        Set(ByVal Value As ExternalMethodNameToken)
            m_Name = Value
        End Set
    End Property

    Private m_Modifiers As ModifierTokenCollection
    Public Overrides Property Modifiers() As ModifierTokenCollection
        Get
            Return m_Modifiers
        End Get
        Set(ByVal Value As ModifierTokenCollection)
            m_Modifiers = Value
        End Set
    End Property

    Private m_CharsetModifier As CharsetModifierToken
    Public Property CharsetModifier() As CharsetModifierToken
        Get
            Return m_CharsetModifier
        End Get
        Set(ByVal Value As CharsetModifierToken)
            m_CharsetModifier = Value
        End Set
    End Property

    Private m_Arguments As ArgumentDefinitionCollection
    Public Property Arguments() As ArgumentDefinitionCollection
        Get
            Return m_Arguments
        End Get
        Set(ByVal Value As ArgumentDefinitionCollection)
            m_Arguments = Value
        End Set
    End Property

    Private m_LibraryName As ExternalMethodLibToken
    Public Property LibraryName() As ExternalMethodLibToken
        Get
            Return m_LibraryName
        End Get
        Set(ByVal Value As ExternalMethodLibToken)
            m_LibraryName = Value
        End Set
    End Property

    Private m_AliasName As ExternalMethodAliasToken
    Public Property AliasName() As ExternalMethodAliasToken
        Get
            Return m_AliasName
        End Get
        Set(ByVal Value As ExternalMethodAliasToken)
            m_AliasName = Value
        End Set
    End Property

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


    Public Shared ReadOnly Property Match( _
    ByVal u As UndefinedLine) As Boolean
        Get
            ' Empty lines are rejected. Otherwise a Declare token anywhere on the line is enough
            ' to match.
            If u.LogicalTokenCount = 0 Then Return False
            If u.Tokens.AnyTokenIs(GetType(DeclareToken)) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        ' Clears every parsed field first, so an early False leaves no values from an earlier
        ' parse.
        Name = Nothing
        Modifiers = Nothing
        Arguments = Nothing
        CharsetModifier = Nothing
        LibraryName = Nothing
        AliasName = Nothing
        Dim declareTokenIndex As Integer = _
        MyBase.IndexOfFirstTokenType(GetType(DeclareToken), 0)
        If declareTokenIndex = -1 Then Return False
        ' Modifiers are the tokens before Declare. In "Private Declare Auto Function F Lib "k" ()
        ' As Integer", Declare sits at index 1, so the range is 0..0 (Private).
        Modifiers = _
        New ModifierTokenCollection(Tokens, _
        FirstLogicalToken.LogicalLineIndex, declareTokenIndex - 1)
        ' A charset keyword is only recognised in the slot directly after Declare, which is index
        ' 2 in that example.
        If _
        Tokens.Contents.Item(declareTokenIndex + 1). _
        IsCharsetModifierToken Then
            CharsetModifier = _
            DirectCast(Tokens.Contents.Item( _
                declareTokenIndex + 1), CharsetModifierToken)
        End If
        Name = NameToken
        If Name Is Nothing Then Return False
        ' The Lib clause is required, and the library name is the token right after the first Lib.
        Dim libTokenIndex As Integer = MyBase.IndexOfFirstTokenType(GetType(LibToken), 0)
        If libTokenIndex = -1 Then Return False
        LibraryName = New ExternalMethodLibToken( _
            Tokens.Contents.Item(libTokenIndex + 1))
        Dim aliasTokenIndex As Integer = _
            MyBase.IndexOfFirstTokenType(GetType(AliasToken), 0)
        If aliasTokenIndex <> -1 Then
            AliasName = New ExternalMethodAliasToken( _
                Tokens.Contents.Item(aliasTokenIndex + 1))
        End If
        ' The argument span runs from the first "(" to the last ")". A "()" pair directly adjacent
        ' returns True with Arguments left Nothing.
        Dim leftParenIndex As Integer = _
            MyBase.IndexOfFirstTokenType(GetType(LeftParenToken), 0)
        If leftParenIndex = -1 Then Return False
        Dim rightParenIndex As Integer = _
            IndexOfLastTokenType(GetType(RightParenToken))
        If rightParenIndex = -1 Then Return False
        If leftParenIndex = rightParenIndex - 1 Then
            Return True
        Else
            ' Only the tokens strictly inside the parentheses are used. With "(" at 6 and ")" at
            ' 11, that is tokens 7 through 10.
            Arguments = New ArgumentDefinitionCollection( _
                Me, leftParenIndex + 1, rightParenIndex - 1)
        End If
        Return True
    End Function

    Private Function ClsCompliantAttribute() As String
        If _
        (Not Arguments Is Nothing) AndAlso _
        (Not Arguments.IsClsCompliant) _
        Then
            ' Emitted on its own line ahead of the DllImport attribute, and only when there are
            ' arguments that report themselves as not CLS compliant.
            Return TargetCLSCompliantAttribute & vbCrLf
        Else
            Return ""
        End If
    End Function

    Public Overrides Function ToTargetLanguage( _
    Optional ByVal qualifier As String = "") As String
        Dim x As String = ClsCompliantAttribute()
        x += _
        TargetExternalMethodDllImportPrefix & _
        LibraryName.ToTargetLanguage
        If Not IsNothing(AliasName) Then _
        x += ",EntryPoint=" & AliasName.ToTargetLanguage("") & ""
        ' ExactSpelling is false only for Auto. Ansi, Unicode or no charset give true. So "Declare
        ' Auto" yields ", ExactSpelling=false, CharSet=CharSet.Auto", and no charset yields ",
        ' ExactSpelling=true, CharSet=CharSet.Ansi".
        If Not IsNothing(CharsetModifier) AndAlso _
        CharsetModifier.ToTargetLanguage("") = "Auto" Then
            x += ", ExactSpelling=false"
        Else
            x += ", ExactSpelling=true"
        End If
        If Not IsNothing(CharsetModifier) Then
            x += ", CharSet=CharSet." & CharsetModifier.ToTargetLanguage("")
        Else
            x += ", CharSet=CharSet.Ansi"
        End If
        x += ", SetLastError=true)" & TargetExternalMethodDllImportClosing & vbCrLf
        If Not IsNothing(Modifiers) Then
            ' If the Declare statement named no visibility, public is forced. With no modifier
            ' collection at all, "public " is written directly.
            Modifiers.ForcePublicIfNoVisibilitySpecified()
            x += Modifiers.ToTargetLanguage & " "
        Else
            x += "public "
        End If
        x += TargetExternalMethodKeyword & " " & _
        TargetLanguageReturnType() & " "
        x += Name.ToTargetLanguage & "("
        ' Counts the arguments written so far, so that only the second and later ones get a ", "
        ' separator.
        Dim i As Integer = 0
        If Not IsNothing(Arguments) Then
            For Each argument As ArgumentDefinition _
            In Arguments.Contents
                If i = 0 Then
                    x += argument.ToTargetLanguage
                Else
                    x += ", " & argument.ToTargetLanguage
                End If
                i += 1
            Next
        End If
        x += ");"
        Return x
    End Function

    Protected MustOverride Function TargetLanguageReturnType() As String


    Public Shared Function TestFunction() As Boolean

        Return True
    End Function

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
        ' Marks the source file as needing interop services, since the DllImport output depends on
        ' System.Runtime.InteropServices.
        ul.File.NeedsInteropServices = True
    End Sub

End Class
