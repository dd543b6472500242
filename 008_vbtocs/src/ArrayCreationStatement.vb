''' <summary>
''' Recognizes an array creation expression of the form New Type(dimensions) {initializer} inside a
''' token collection and rewrites it as a target-language new expression. Match must succeed first:
''' it fills TypeNameToken, Dimensions and Initializer and sets EndingPos, and ToTargetLanguage then
''' reads those values.
''' </summary>
Public NotInheritable Class ArrayCreationStatement
    Inherits BuiltInStatement

    Private m_Dimensions As ArgumentCollection
    Private m_Initializer As TokenCollection
    Private m_TypeNameToken As Token

    Public Property TypeNameToken() As Token
        Get
            Return m_TypeNameToken
        End Get
        Set(ByVal Value As Token)
            m_TypeNameToken = Value
        End Set
    End Property

    Public Property Dimensions() As ArgumentCollection
        Get
            Return m_Dimensions
        End Get
        Set(ByVal Value As ArgumentCollection)
            m_Dimensions = Value
        End Set
    End Property

    Public Property Initializer() As TokenCollection
        Get
            Return m_Initializer
        End Get
        Set(ByVal Value As TokenCollection)
            m_Initializer = Value
        End Set
    End Property

    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Try
            If Not tc.Token(startPos).IsNewToken Then
                Return False
            End If

            ' Fewer than five tokens from startPos cannot form the expression, so such input is
            ' rejected.
            If tc.ContentsCount < (startPos + 5) Then
                Return False
            End If

            TypeNameToken = tc.Token(startPos + 1)

            If Not tc.Token(startPos + 2).IsLeftParenToken Then
                Return False
            End If
            Dim leftParan As vbtocs.LeftParenToken
            Dim rightParan As vbtocs.RightParenToken
            leftParan = CType(tc.Token(startPos + 2), Global.vbtocs.LeftParenToken)
            rightParan = leftParan.MatchingRightParenToken

            If rightParan Is Nothing Then
                Return False
            End If

            ' Converts the right parenthesis from a logical-line index to a position in tc, using
            ' its distance from the left parenthesis; for example, startPos 10 with the left at 40
            ' and the right at 43 gives 15, so Dimensions spans 13 to 14.
            Dim rightParanPos As Integer = rightParan.LogicalLineIndex - leftParan.LogicalLineIndex + startPos + 2
            ' Dimensions is assigned before the initializer checks, so it and TypeNameToken may
            ' already be set even when Match returns False.
            Me.Dimensions = New ArgumentCollection(tc, startPos + 3, rightParanPos - 1)

            If rightParan.NextLogicalToken Is Nothing Then
                Return False
            End If

            If Not rightParan.NextLogicalToken.IsArrayStartToken Then
                Return False
            End If

            Dim arrayStart As ArrayStartToken
            Dim arrayEnd As ArrayEndToken
            Dim arrayEndPos As Integer
            arrayStart = CType(rightParan.NextLogicalToken, ArrayStartToken)
            arrayEnd = arrayStart.MatchingEndArrayToken
            If arrayEnd Is Nothing Then
                Return False
            End If

            arrayEndPos = (arrayEnd.LogicalLineIndex - rightParan.LogicalLineIndex) + rightParanPos
            ' The initializer runs from the opening brace right after the parenthesis through its
            ' matching end brace, and that end brace also ends the match.
            Me.Initializer = New TokenCollection(tc, rightParanPos + 1, arrayEndPos)
            Me.EndingPos = arrayEndPos
            Return True
        Catch ex As Exception

        End Try
        Return False
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim strResults As String

        strResults = "new " & TypeNameToken.ToTargetLanguage & "["

        If Me.Dimensions.ContentsCount = 0 Then
            ' A count of 2 means only the two braces, an empty initializer, so New T() {} becomes
            ' new T[0].
            If Me.Initializer.ContentsCount = 2 Then
                strResults = strResults & "0]"
            Else
                strResults = strResults & "] " & Me.Initializer.ToTargetLanguage
            End If
        Else
            ' VB dimensions give upper bounds while C# takes lengths, and each dimension goes
            ' through AddOneToAllArguments before being written.
            Me.Dimensions.AddOneToAllArguments()
            strResults = strResults & Me.Dimensions.ToTargetLanguage & "]"
            If Me.Initializer.ContentsCount <> 2 Then
                strResults = strResults & " " & Me.Initializer.ToTargetLanguage
            End If
        End If
        Return strResults

    End Function


End Class
