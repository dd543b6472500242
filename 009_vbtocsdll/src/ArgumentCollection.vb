''' <summary>
''' Splits the tokens of a call's argument list into one CallingArgumentTokenCollection per
''' argument. It breaks only at commas outside nested parentheses and array delimiters, and drops
''' the name and := of named arguments. It also remembers the identifier just before the list, so
''' IsConstructorArguments can tell whether the list follows New. The query methods then look
''' arguments up by name or collect their types in order.
''' </summary>
Public NotInheritable Class ArgumentCollection
    Inherits VBConverterObjectCollection

    ''' <summary>
    ''' Identifier before the argument list, or Nothing when the second token before startIndex is
    ''' not an identifier reference.
    ''' </summary>
    Private m_IdentifierReferenceToken As IdentifierReferenceToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tc As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Me.New()
        Dim currentStartIndex As Integer = startIndex
        Dim arrayCount As Integer = 0
        Dim parenCount As Integer = 0
        ' startIndex is the first argument token, so stepping back twice skips the token that
        ' opens the list and lands on the called name, such as Foo in Foo(a, b).
        Dim t As Token = tc.Token(startIndex)
        If t IsNot Nothing Then
            t = t.PrevLogicalToken
            If t IsNot Nothing Then
                t = t.PrevLogicalToken
                If t IsNot Nothing AndAlso t.IsIdentifierReferenceToken Then
                    IdentifierReferenceToken = DirectCast(t, IdentifierReferenceToken)
                End If
            End If
        End If
        ' The depth counters keep nested commas inside the current argument: for a , ( b , c ) , d
        ' the list yields a, then ( b , c ), then d.
        For i As Integer = startIndex To endIndex
            t = tc.Token(i)
            If t.IsLeftParenToken Then
                parenCount += 1
            ElseIf t.IsRightParenToken Then
                parenCount -= 1
            ElseIf t.IsArrayStartToken Then
                arrayCount += 1
            ElseIf t.IsArrayEndToken Then
                arrayCount -= 1
            ElseIf t.IsCommaToken AndAlso parenCount = 0 AndAlso arrayCount = 0 Then
                ' For a named argument "x := 5", the name and ":=" are skipped so that the value
                ' starts at "5". A longer value, as in "x := a + b", loses its name tokens too.
                If currentStartIndex + 2 <= i - 1 AndAlso tc.Token(currentStartIndex + 1).IsColonEqualsToken Then
                    currentStartIndex += 2
                End If
                Me.Contents.Add(New CallingArgumentTokenCollection(tc, currentStartIndex, i - 1))
                currentStartIndex = i + 1
            End If
        Next
        ' Adds the last argument, which has no comma after it; a trailing comma or an empty range
        ' leaves nothing to add.
        If currentStartIndex <= endIndex Then
            ' The final argument gets the same named-argument skip as the comma-terminated ones.
            If currentStartIndex + 2 <= endIndex AndAlso tc.Token(currentStartIndex + 1).IsColonEqualsToken Then
                currentStartIndex += 2
            End If
            Me.Contents.Add(New CallingArgumentTokenCollection(tc, currentStartIndex, endIndex))
        End If
    End Sub

    Public Property IdentifierReferenceToken() As IdentifierReferenceToken
        Get
            Return m_IdentifierReferenceToken
        End Get
        Set(ByVal value As IdentifierReferenceToken)
            m_IdentifierReferenceToken = value
        End Set
    End Property
    Public Function HasNamedArguments() As Boolean
        For Each arg As CallingArgumentTokenCollection In Contents
            If arg.ArgumentName <> "" Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function HasArgumentNamed(ByVal argumentName As String) As Boolean
        Return ArgumentNamed(argumentName) IsNot Nothing
    End Function

    ''' <summary>
    ''' Names are compared case-insensitively through ToUpper; any exception, such as a Nothing
    ''' argumentName, makes the lookup return Nothing.
    ''' </summary>
    Public Function ArgumentNamed(ByVal argumentName As String) As CallingArgumentTokenCollection
        Try
            For Each arg As CallingArgumentTokenCollection In Contents
                If arg IsNot Nothing AndAlso arg.ArgumentName IsNot Nothing AndAlso arg.ArgumentName.ToUpper = argumentName.ToUpper Then
                    Return arg
                End If
            Next
            Return Nothing
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Joins each argument's target type followed by a space, so two arguments might give "int
    ''' string "; on an exception the text built so far is returned.
    ''' </summary>
    Public Function TypeString() As String
        Dim returnValue As String = ""
        Try
            For Each arg As CallingArgumentTokenCollection In Me.Contents
                If arg IsNot Nothing Then returnValue = returnValue & arg.TypeToTargetType & " "
            Next
            Return returnValue
        Catch ex As Exception
            Return returnValue
        End Try
    End Function

    Public Sub AddOneToAllArguments()
        For Each arg As CallingArgumentTokenCollection In Me.Contents
            arg.AddOne()
        Next
    End Sub

    ''' <summary>
    ''' Types are in argument order; an empty collection gives a zero-length array because the upper
    ''' bound is -1.
    ''' </summary>
    Public Function TypeArray() As Type()
        Dim returnValue(ContentsCount - 1) As Type
        For i As Integer = 0 To ContentsCount - 1
            returnValue(i) = DirectCast(Contents(i), CallingArgumentTokenCollection).SystemType
        Next
        Return returnValue
    End Function

    ''' <summary>
    ''' True only when New directly precedes the called name, as in New Foo(x).
    ''' </summary>
    Public Function IsConstructorArguments() As Boolean
        If IdentifierReferenceToken Is Nothing Then Return False
        Dim t As Token = IdentifierReferenceToken.PrevLogicalToken

        If t Is Nothing Then Return False
        Return t.IsNewToken

    End Function
End Class
