' Closing parenthesis token. It finds its matching opening parenthesis by walking backwards
' through logical tokens. It resolves the identifier that a parenthesised call or cast refers to.
' It emits either the base form, for arrays and generic types, or a closing paren preceded by any
' text held in OptionalParameters.
Option Strict Off
Option Explicit On 


Public NotInheritable Class RightParenToken
Inherits ParenthesisToken

''' <summary>
''' Text emitted just before the closing paren by ToTargetLanguage; it is empty by default.
''' </summary>
Private m_OptionalParameters As String = ""

Public Overrides Function IsRightParenToken() As Boolean
	Return True
End Function

Public Sub New()
	MyBase.New()
End Sub

   Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
       MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
   End Sub

   Public Property OptionalParameters() As String
	Get
		Return m_OptionalParameters
	End Get
	Set(ByVal Value As String)
		m_OptionalParameters = Value
	End Set
End Property

Public Overrides ReadOnly Property Keyword() As String
	Get
		Return ")"
	End Get
End Property

Public Overrides ReadOnly Property ArrayToken() As String
	Get
		Return "]"
	End Get
End Property

Public Function MatchingLeftParenToken() As LeftParenToken
	Dim t As Token
	' Starts at -1 so the unmatched left paren brings it to 0. Each right paren met first lowers
	' it. E.g. for f(a(b)), walking back from the last paren, the inner ) gives -2, the inner (
	' gives -1 and the outer ( gives 0.
	Dim recursionLevel As Integer = -1
       t = Me.PrevLogicalToken
       Do Until IsNothing(t)
           If t.IsLeftParenToken Then
               recursionLevel = recursionLevel + 1
               If recursionLevel = 0 Then
                   'we found it.
                   Return CType(t, LeftParenToken)
               End If
           End If
           If t.IsRightParenToken Then
               recursionLevel = recursionLevel - 1
           End If

           ' Stops when a token is its own predecessor, so the walk cannot loop forever.
           If t Is t.PrevLogicalToken Then
               Return Nothing
           Else
               t = t.PrevLogicalToken
           End If
       Loop
       Return Nothing
   End Function

   Public Function Definition() As IIdentifierDefinition
       Dim l As LeftParenToken = Me.MatchingLeftParenToken
       If IsNothing(l) Then Return Nothing

       Dim p As Token = l.PrevLogicalToken()
       If IsNothing(p) Then Return Nothing
       ' For CType or DirectCast, the definition comes from the identifier just before this paren,
       ' such as the target type. Otherwise the identifier before the left paren is resolved.
       If p.IsCTypeToken OrElse p.IsDirectCastToken Then
           Dim a As Token = Me.PrevLogicalToken
           If IsNothing(a) Then Return Nothing
           If a.IsIdentifierReferenceToken Then
               CType(a, IdentifierReferenceToken).ResolveIdentifier(True)
               Return CType(a, IdentifierReferenceToken).Definition
           End If

       End If
       If p.IsIdentifierReferenceToken Then
           CType(p, IdentifierReferenceToken).ResolveIdentifier(True)
           Return CType(p, IdentifierReferenceToken).Definition
       End If
       Return Nothing
   End Function


Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
       If Me.ForArray OrElse Me.IsAroundGenericType Then Return MyBase.ToTargetLanguage

       'Add the ) at the end or the , Optional parameters )
       Dim sb As String
       Dim t As Token
       t = Me.PrevLogicalToken
       sb = Me.OptionalParameters & ")"
       ' After ( or a comma no separator is needed. Otherwise non-empty OptionalParameters text
       ' gets a leading comma, e.g. "b" after an argument yields ", b)".
       If t.IsLeftParenToken OrElse t.IsCommaToken Then
           Return sb
       Else
           If sb = ")" Then
               Return sb
           Else
               Return ", " & sb
           End If
       End If

   End Function

   Public Overrides Function IsAroundGenericType() As Boolean
       Try

           ' Delegates to the matching left paren; any failure, such as having no match, is
           ' handled and treated as false.
           If Me.MatchingLeftParenToken.IsAroundGenericType Then
               Return True
           Else
               Return False
           End If
       Catch e As Exception
           HandleException(e)
           Return False
       End Try

   End Function

   Public Overrides Function GenericTypeToken() As String
       Return ">"
   End Function
End Class ' End RightParenToken
