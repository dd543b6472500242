''' <summary>
''' Token and line classes for Declare Sub statements, plus the ExternalSource and Finally keyword
''' tokens. ExternalSubLine.Match picks a line that holds both a Declare and a Sub token. NameToken
''' wraps the token after the first Sub as an ExternalSubNameToken, and the target return type is
''' void. FinallyToken is written as lowercase finally.
''' </summary>
Public NotInheritable Class ExternalSubNameToken
  Inherits ExternalMethodNameToken

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal t As Token)
    MyBase.New(t)
  End Sub

  Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
    MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
  End Sub

  Public Overrides Function IsExternalSubNameToken() As Boolean
    Return True
  End Function

End Class

Public NotInheritable Class ExternalSubLine
  Inherits ExternalMethodLine

#Region "Constructors"
  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal ul As UndefinedLine)
    MyBase.New(ul)
  End Sub
#End Region

  Public Overrides ReadOnly Property IsSub() As Boolean
    Get
      Return True
    End Get
  End Property

#Region "Parsing methods"
  ''' <summary>
  ''' Token order is not checked, so Declare and Sub may sit anywhere and modifiers before them
  ''' still match, while a Declare Function line, which has no Sub token, does not.
  ''' </summary>
  Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
    Get
      If u.LogicalTokenCount = 0 Then
        Return False
      End If
      If Not u.Tokens.AnyTokenIs(GetType(DeclareToken)) Then
        Return False
      End If
      If u.Tokens.AnyTokenIs(GetType(SubToken)) Then
        Return True
      End If
      Return False
    End Get
  End Property
#End Region

#Region "Accessor methods"
  Public Overrides ReadOnly Property NameToken() As ExternalMethodNameToken
    Get
      ' The declared name is the token right after the first Sub keyword, e.g. Beep in Declare Sub
      ' Beep Lib ....
      Dim i As Integer = Me(GetType(SubToken), 0) + 1
      If i = -1 Then
        Return Nothing
      End If
      Return New ExternalSubNameToken(CType(Tokens.Contents(i), Token))
    End Get
  End Property

#Region "Target language conversion methods"
  ''' <summary>
  ''' A Sub returns nothing, so the emitted extern signature uses void.
  ''' </summary>
  Protected Overrides Function TargetLanguageReturnType() As String
    Return "void"
  End Function
#End Region

#End Region

End Class

Public NotInheritable Class ExternalSourceToken
  Inherits KeywordToken

  Public Sub New()
    MyBase.New()
  End Sub

  Public Overrides Function IsExternalSourceToken() As Boolean
    Return True
  End Function

  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "ExternalSource"
    End Get
  End Property

End Class

Public NotInheritable Class FinallyToken
  Inherits KeywordToken

  Public Sub New()
    MyBase.New()
  End Sub

  Public Overrides Function IsFinallyToken() As Boolean
    Return True
  End Function

  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "Finally"
    End Get
  End Property

  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    Return "finally"
  End Function

End Class
