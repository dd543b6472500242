' Parses a conversion call of the form Keyword(expression, type) and renders it as target-language
' code. Match splits the tokens inside the parentheses at the first top-level comma into
' Expression and the type-name tokens. It builds TargetType from their converted text, records
' where the call ends and links the keyword token back to this statement. ToTargetLanguage then
' picks an 'as' cast for TryCast, a System.Convert call for known type names, or a cast from
' CastToTargetType, and skips the conversion when the expression already has the target type.
Option Strict Off
Option Explicit On 
Public NotInheritable Class TypeConversionStatement
    Inherits BuiltInStatement

    Public Sub New()
        MyBase.new()
    End Sub

    ''' <summary>
    ''' Created on first read, so Match can Add to it without a null check.
    ''' </summary>
    Public Property TypeNameTokens() As StatementTokenCollection
        Get
            If m_TypeNameTokens Is Nothing Then
                m_TypeNameTokens = New StatementTokenCollection
            End If
            Return m_TypeNameTokens
        End Get
        Set(ByVal Value As StatementTokenCollection)
            m_TypeNameTokens = Value
        End Set
    End Property
    Private m_TypeNameTokens As StatementTokenCollection

    ''' <summary>
    ''' Holds the converted type text with parentheses turned into square brackets, so a VB array
    ''' type written T() ends as the converted T followed by [].
    ''' </summary>
    Public Property TargetType() As String
        Get
            Return m_TargetType
        End Get
        Set(ByVal Value As String)
            m_TargetType = Value
        End Set
    End Property
    Private m_TargetType As String

    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Dim conversionToken, currentToken As Token
        Dim parenthesisLevel, i As Integer

        AllTokens = tc
        Me.StartPos = startPos

        'Get the conversion token and check for the left paren
        conversionToken = tc.Token(startPos)
        ' The first token must be a type-conversion keyword followed by a left parenthesis; the
        ' count check makes sure position startPos + 1 exists before it is read.
        If Not conversionToken.IsTypeConversionToken Then Return False
        If (tc.ContentsCount < (startPos + 2)) Then Return False
        If Not CType(tc.Contents(startPos + 1), Token).IsLeftParenToken Then Return False
        parenthesisLevel = 0

        'Get up to the first comma or the end of the parens
        Expression = New StatementTokenCollection()
        ' parenthesisLevel tracks nesting inside the call, so a comma inside a nested call, as in
        ' CType(f(a, b), T), is not taken as the separator.
        For i = startPos + 2 To tc.ContentsCount - 1
            currentToken = CType(tc.Contents(i), Token)
            If currentToken.IsLeftParenToken Then parenthesisLevel += 1
            If currentToken.IsRightParenToken Then parenthesisLevel -= 1
            ' If the loop ends without a comma, i is one past the last index, the second loop
            ' below does not run, TargetType stays empty and the match fails.
            If currentToken.IsCommaToken AndAlso (parenthesisLevel = 0) Then Exit For
            Expression.Add(currentToken)
        Next
        ' An empty first argument, as in CType(, T), is no match.
        If Expression.ContentsCount = 0 Then Return False

        'Get the rest of the parenthesis
        TargetType = ""
        parenthesisLevel = 0
        ' Resumes just after the comma. The call's closing parenthesis is the right parenthesis
        ' that brings the level to -1; nested pairs, as in an array type, stay part of the type.
        For i = i + 1 To tc.ContentsCount - 1
            currentToken = CType(tc.Contents(i), Token)
            If currentToken.IsLeftParenToken Then parenthesisLevel += 1
            If currentToken.IsRightParenToken Then parenthesisLevel -= 1
            If currentToken.IsRightParenToken AndAlso (parenthesisLevel = -1) Then Exit For
            Me.TypeNameTokens.Add(currentToken)
            ' Each type token is converted separately and concatenated without spaces.
            TargetType = TargetType & currentToken.ToTargetLanguage
        Next
        If TargetType = "" Then Return False

        ' VB array parentheses become square brackets, so type text ending in () ends in [].
        TargetType = Replace(TargetType, "(", "[")
        If Not IsNothing(TargetType) Then
            TargetType = Replace(TargetType, ")", "]")
            If IsNothing(TargetType) Then TargetType = ""
        End If

        ' EndingPos is the index of the closing parenthesis; for CType(x, T) starting at 0 the
        ' tokens run CType, (, x, comma, T, ), so it is 5.
        EndingPos = i

        'Mark typeconversiontoken that this is a type conversion
        CType(conversionToken, TypeConversionToken).Statement = Me

        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' TryCast maps to the 'as' operator, so TryCast(o, Foo) gives o as Foo after each side is
        ' converted.
        If FirstToken.IsTryCastToken Then
            Return Expression.ToTargetLanguage & " as " & TargetType
        End If
        ' DirectCast always takes the cast path, even for type names that the Select below would
        ' turn into Convert calls.
        If FirstToken.IsDirectCastToken Then
            Return CastToTargetType()
        End If

        ' The comparison ignores case, and several spellings share a converter, for example INT
        ' and INT32 both give ToInt32. Each case returns the expression unchanged when
        ' Expression.TypeToTargetType already names that System type, and otherwise wraps it in
        ' the matching System.Convert method.
        Select Case TargetType.ToUpper
            Case "STRING"
                ' With target type text string and an int expression n, the result is
                ' System.Convert.ToString(n).
                If Expression.TypeToTargetType = "System.String" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToString(" & Expression.ToTargetLanguage & ")"
            Case "CHAR"
                If Expression.TypeToTargetType = "System.Char" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToChar(" & Expression.ToTargetLanguage & ")"
            Case "BOOL"
                If Expression.TypeToTargetType = "System.Boolean" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToBoolean(" & Expression.ToTargetLanguage & ")"
            Case "BOOLEAN"
                If Expression.TypeToTargetType = "System.Boolean" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToBoolean(" & Expression.ToTargetLanguage & ")"
            Case "DOUBLE"
                If Expression.TypeToTargetType = "System.Double" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToDouble(" & Expression.ToTargetLanguage & ")"
            Case "DATETIME"
                If Expression.TypeToTargetType = "System.DateTime" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToDateTime(" & Expression.ToTargetLanguage & ")"
            Case "DECIMAL"
                If Expression.TypeToTargetType = "System.Decimal" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToDecimal(" & Expression.ToTargetLanguage & ")"
            Case "INT"
                If Expression.TypeToTargetType = "System.Int32" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToInt32(" & Expression.ToTargetLanguage & ")"
            Case "INT32"
                If Expression.TypeToTargetType = "System.Int32" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToInt32(" & Expression.ToTargetLanguage & ")"
            Case "INT16"
                If Expression.TypeToTargetType = "System.Int16" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToInt16(" & Expression.ToTargetLanguage & ")"
            Case "INT64"
                If Expression.TypeToTargetType = "System.Int64" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToInt64(" & Expression.ToTargetLanguage & ")"
            Case "SBYTE"
                If Expression.TypeToTargetType = "System.SByte" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToSByte(" & Expression.ToTargetLanguage & ")"
            Case "SINGLE"
                If Expression.TypeToTargetType = "System.Single" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToSingle(" & Expression.ToTargetLanguage & ")"
            Case "UINT32"
                If Expression.TypeToTargetType = "System.UInt32" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToUInt32(" & Expression.ToTargetLanguage & ")"
            Case "UINT16"
                If Expression.TypeToTargetType = "System.UInt16" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToUInt16(" & Expression.ToTargetLanguage & ")"
            Case "UINT64"
                If Expression.TypeToTargetType = "System.UInt64" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToUInt64(" & Expression.ToTargetLanguage & ")"
            Case Else
                ' Type names not listed, such as LONG or FLOAT, fall through to a cast.
                Return CastToTargetType()
        End Select
    End Function

    Private Function CastToTargetType() As String
        'Try casting to the target type
        '...if we know something about expr, omit unneeded sections
        Dim castType, expr, varType As String

        ' castType is the bracketed TargetType text, and varType is the expression's target type
        ' as reported by Expression.
        castType = Me.TargetType
        expr = Me.Expression.ToTargetLanguage
        varType = Me.Expression.TypeToTargetType

        ' Mid$ from position 8 drops the 'System.' prefix, so System.Int32 becomes Int32 and can
        ' be compared with castType ignoring case.
        If varType Like "System.*" Then varType = Mid$(varType, 8)
        If castType.ToUpper = varType.ToUpper Then
            'No conversion if the types are the same
            Return expr
        End If

        Dim basetype As String = varType.ToUpper
        ' Only a string source gets special handling: for the listed numeric target names it emits
        ' a Parse call, so a string s cast to int gives int.Parse(s); any other pairing falls
        ' through to a plain cast.
        Select Case basetype

            Case "STRING"

                Select Case castType.ToUpper
                    Case "INT"
                        Return "int.Parse(" & expr & ")"
                    Case "INT32"
                        Return "Int32.Parse(" & expr & ")"
                    Case "INT16"
                        Return "Int16.Parse(" & expr & ")"
                    Case "DOUBLE"
                        Return "double.Parse(" & expr & ")"
                    Case "FLOAT"
                        Return "float.Parse(" & expr & ")"
                End Select
        End Select

        'Else use original casting mechanism
        If IsTargetIdentifier(expr) Then
            ' When expr counts as a plain identifier it is cast directly as ((T) x); any other
            ' expression gets its own parentheses, ((T) (a + b)), so the cast covers the whole
            ' expression.
            Return "((" & castType & ") " & expr & ")"
        Else
            Return "((" & castType & ") (" & expr & "))"
        End If

    End Function

End Class
