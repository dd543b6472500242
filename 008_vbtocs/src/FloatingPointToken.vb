''' <summary>
''' Numeric token for floating-point literals. Match accepts a literal, possibly signed, that
''' contains a decimal point or an exponent. ToTargetLanguage strips VB suffix letters and type
''' characters, and adds F for a Font size argument.
''' </summary>
Public NotInheritable Class FloatingPointToken
  Inherits NumericToken

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal t As Token)
    MyBase.New(t)
  End Sub

  Public Sub New(ByVal d As Double)
    Me.New()
    ' Stores the number's string form as the token value.
    Me.Value = CStr(d)
  End Sub

  Public Overrides Function IsFloatingPointToken() As Boolean
    Return True
  End Function

  Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
    MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
  End Sub

#Region "Parsing methods"
  ''' <summary>
  ''' Accepts an optional sign, a leading digit and at least one E or period; any letter other than
  ''' D, E, F, I, L, R and S rejects the token. Examples: 1.5R and -2E10 match, while 12 (no point
  ''' or exponent) and a lone + do not.
  ''' </summary>
  Public Overloads ReadOnly Property Match(ByVal token As String) As Boolean
    Get
      Dim u As String 'token without leading sign
      If ModMain.HasLeadingSign(token) Then
        If token.Length = 1 Then
          Return False
        End If
        u = Microsoft.VisualBasic.Right(token, token.Length - 1)
      Else
        u = token
      End If
      If Not ModMain.IsDigit(Microsoft.VisualBasic.Left(u, 1)) Then
        Return False
      End If

      If token.IndexOfAny("E.".ToCharArray) >= 0 Then
        For Each c As Char In token.ToCharArray
          If Char.IsLetter(c) Then
            If c <> "D"c AndAlso c <> "E"c AndAlso c <> "F"c AndAlso _
                c <> "I" AndAlso c <> "L" AndAlso _
                c <> "R" AndAlso c <> "S" Then
              Return False
            End If
          End If
        Next
        Return True
      End If

      Return False
    End Get
  End Property
#End Region

#Region "Target language conversion methods"
  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    Dim o As String = Me.Value
    ' Removes spaces, the suffix letters R, D, I, L and S, and the type characters ! # %, but
    ' keeps E for exponents and F. For example, 1.5R becomes 1.5 and 2.0# becomes 2.0.
    o = Replace(o, " ", "")
    o = Replace(o, "R", "")
    o = Replace(o, "D", "")
    o = Replace(o, "I", "")
    o = Replace(o, "L", "")
    o = Replace(o, "S", "")
    o = Replace(o, "!", "")
    o = Replace(o, "#", "")
    o = Replace(o, "%", "")
    ' A literal passed as the size in New Font("name", 12.5) gets an F suffix so that the C#
    ' argument is a float, giving 12.5F.
    If Me.IsSecondArgOfFontConstructor AndAlso _
        Not (o Like "*F") Then
      o &= "F"
    End If

    Return o
  End Function

  ''' <summary>
  ''' Walks backwards expecting a comma, a string literal, a left paren, Font or
  ''' System.Drawing.Font, and then New; any other token, or reaching the start of the line, gives
  ''' False.
  ''' </summary>
  Private Function IsSecondArgOfFontConstructor() As Boolean
    Dim t As Token = Me.PrevLogicalToken
    If t Is Nothing Then Return False
    'expect to be preceded by a comma, a string, a paren, an identifier, a New
    If Not t.IsCommaToken Then Return False
    'next
    t = t.PrevLogicalToken
    If t Is Nothing Then Return False
    If Not t.IsStringToken Then Return False
    'next
    t = t.PrevLogicalToken
    If t Is Nothing Then Return False
    If Not t.IsLeftParenToken Then Return False
    'then an identifier reference:
    'next
    t = t.PrevLogicalToken
    If t Is Nothing Then Return False
    If Not t.IsIdentifierReferenceToken Then Return False
    If (t.Value <> "System.Drawing.Font" AndAlso _
        t.Value <> "Font") Then Return False
    'and finally, a new:
    t = t.PrevLogicalToken
    If t Is Nothing Then Return False
    If Not t.IsNewToken Then Return False
    Return True
  End Function

  Public Overrides Function Definition() As IIdentifierDefinition
    'Double is not necessarily right because the value could also be
    'a single, integer or long.
    Return ExternalType.InstanceFor(GetType(System.Double))
  End Function

#End Region

End Class
