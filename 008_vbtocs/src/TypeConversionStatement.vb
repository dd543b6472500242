''' <summary>
''' Recognizes a conversion written as a keyword such as CType, a left parenthesis, an expression, a
''' comma, a type and a closing parenthesis, and translates it. Match splits the tokens at the
''' top-level comma into Expression and the type tokens, whose translated text becomes TargetType,
''' and links the conversion token back to this statement. ToTargetLanguage then emits the as
''' operator for TryCast and a cast for DirectCast. For other conversions it uses a System.Convert
''' call for known primitive types, unless the expression already has that type. CastToTargetType
''' handles the remaining cases, parsing strings into numbers and casting everything else.
''' </summary>
Public NotInheritable Class TypeConversionStatement
    Inherits BuiltInStatement

    Private m_TargetType As String
    Private m_TypeNameTokens As StatementTokenCollection

    Property TypeNameTokens() As StatementTokenCollection
        Set(ByVal Value As StatementTokenCollection)
            m_TypeNameTokens = Value
        End Set
        Get
            ' Created on first read, so Match can add type tokens without creating the collection
            ' first.
            If m_TypeNameTokens Is Nothing Then
                m_TypeNameTokens = New StatementTokenCollection
            End If
            Return m_TypeNameTokens
        End Get

    End Property
    Property TargetType() As String
        Get
            Return m_TargetType
        End Get
        Set(ByVal Value As String)
            m_TargetType = Value
        End Set
    End Property
    Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        AllTokens = tc
        Me.StartPos = startPos
        Dim p As Integer
        Dim t As Token
        Dim conversionToken As Token = tc.Token(startPos)
        If Not (conversionToken.IsTypeConversionToken()) Then Return False
        ' The keyword and the left parenthesis after it must both exist.
        If tc.ContentsCount < startPos + 2 Then Return False
        If Not (tc.Contents(startPos + 1).IsLeftParenToken()) Then Return False
        Dim iParencount As Integer = 0
        Expression = New StatementTokenCollection

        ' Collects the expression up to the first comma outside nested parentheses, so CType(f(a,
        ' b), Long) keeps f(a, b) whole.
        For p = startPos + 2 To tc.ContentsCount - 1
            t = tc.Contents(p)
            If t.IsLeftParenToken() Then iParencount += 1
            If t.IsRightParenToken() Then iParencount -= 1
            If t.IsCommaToken AndAlso iParencount = 0 Then Exit For
            Expression.Add(t)
        Next
        ' An empty expression, as in CType(, Integer), is no match.
        If Expression.ContentsCount = 0 Then Return False
        TargetType = ""
        iParencount = 0

        ' Continues after the comma; the type ends at the right parenthesis that takes the depth
        ' to -1, which is the one closing the call.
        For p = p + 1 To tc.ContentsCount - 1
            t = tc.Contents(p)
            If t.IsLeftParenToken() Then iParencount += 1
            If t.IsRightParenToken() Then iParencount -= 1
            If t.IsRightParenToken() AndAlso iParencount = -1 Then Exit For
            TypeNameTokens.Add(t)
            TargetType += t.ToTargetLanguage
        Next
        ' Without a top-level comma the first loop ends past the last token, this loop never runs,
        ' and the empty type rejects the match.
        If TargetType = "" Then Return False

        ' Parentheses in the translated type become brackets, so an array suffix () turns into [].
        TargetType = Replace(TargetType, "(", "[")
        If Not (IsNothing(TargetType)) Then

            TargetType = Replace(TargetType, ")", "]")
            If IsNothing(TargetType) Then TargetType = ""
        End If

        ' For CType(x, String) at positions 0 to 5, the comma is at 3, String at 4 forms the type,
        ' and the closing parenthesis at 5 becomes EndingPos.
        EndingPos = p

        ' The conversion token keeps a reference back to this statement.
        DirectCast(conversionToken, TypeConversionToken).Statement = Me
        Return True
    End Function

    Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim toType As String
        ' TryCast maps to the as operator, giving for example x as Foo.
        If FirstToken.IsTryCastToken Then
            toType = Expression.ToTargetLanguage() & " as " & TargetType
            Return toType
        End If
        If FirstToken.IsDirectCastToken Then Return CastToTargetType()
        ' Matching ignores case and covers both spellings of some types, such as BOOL and BOOLEAN,
        ' or INT and INT32.
        Select Case TargetType.ToUpper
            Case "STRING"
                ' An expression already of the target type is returned unchanged; otherwise it is
                ' wrapped in the matching System.Convert method.
                If Expression.TypeToTargetType = "System.String" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToString(" & Expression.ToTargetLanguage() & ")"
            Case "CHAR"
                If Expression.TypeToTargetType = "System.Char" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToChar(" & Expression.ToTargetLanguage() & ")"
            Case "BOOL"
                If Expression.TypeToTargetType = "System.Boolean" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToBoolean(" & Expression.ToTargetLanguage() & ")"
            Case "BOOLEAN"
                If Expression.TypeToTargetType = "System.Boolean" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToBoolean(" & Expression.ToTargetLanguage() & ")"
            Case "DOUBLE"
                If Expression.TypeToTargetType = "System.Double" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToDouble(" & Expression.ToTargetLanguage() & ")"
            Case "DATETIME"
                If Expression.TypeToTargetType = "System.DateTime" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToDateTime(" & Expression.ToTargetLanguage() & ")"
            Case "DECIMAL"
                If Expression.TypeToTargetType = "System.Decimal" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToDecimal(" & Expression.ToTargetLanguage() & ")"
            Case "INT"
                If Expression.TypeToTargetType = "System.Int32" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToInt32(" & Expression.ToTargetLanguage() & ")"
            Case "INT32"
                If Expression.TypeToTargetType = "System.Int32" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToInt32(" & Expression.ToTargetLanguage() & ")"
            Case "INT16"
                If Expression.TypeToTargetType = "System.Int16" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToInt16(" & Expression.ToTargetLanguage() & ")"
            Case "INT64"
                If Expression.TypeToTargetType = "System.Int64" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToInt64(" & Expression.ToTargetLanguage() & ")"
            Case "SBYTE"
                If Expression.TypeToTargetType = "System.SByte" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToSByte(" & Expression.ToTargetLanguage() & ")"
            Case "SINGLE"
                If Expression.TypeToTargetType = "System.Single" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToSingle(" & Expression.ToTargetLanguage() & ")"

            Case "UINT32"
                If Expression.TypeToTargetType = "System.UInt32" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToUInt32(" & Expression.ToTargetLanguage() & ")"
            Case "UINT16"
                If Expression.TypeToTargetType = "System.UInt16" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToUInt16(" & Expression.ToTargetLanguage() & ")"
            Case "UINT64"
                If Expression.TypeToTargetType = "System.UInt64" Then Return Expression.ToTargetLanguage
                Return "System.Convert.ToUInt64(" & Expression.ToTargetLanguage() & ")"

            ' Any other type name, for example a class name, falls through to a cast.
            Case Else
                Return CastToTargetType()
        End Select

    End Function
    Private Function CastToTargetType() As String

        Dim expr As String
        Dim fromtype As String
        Dim totype As String
        totype = TargetType
        expr = Expression.ToTargetLanguage()
        fromtype = Expression.TypeToTargetType
        ' Drops a leading System. from the expression's type, so System.Int32 becomes Int32 and
        ' can be compared with the target name.
        If fromtype Like "System.*" Then fromtype = Mid(fromtype, 8)
        ' The same type, ignoring case, needs no conversion.
        If totype.ToUpper = fromtype.ToUpper Then Return expr
        ' A string converted to one of the numeric types listed here is parsed, as in
        ' int.Parse(s); any other target falls through to a cast.
        If fromtype.ToUpper = "STRING" Then
            Select Case totype.ToUpper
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
        End If
        ' When IsTargetIdentifier accepts the expression it is cast without inner parentheses, as
        ' in ((int) a); any other expression is wrapped, as in ((int) (a + b)).
        If IsTargetIdentifier(expr) Then Return "((" & totype & ") " & expr & ")"

        Return "((" & totype & ") (" & expr & "))"
    End Function


End Class
