''' <summary>
''' Splits a token range of call arguments into one CallingArgumentTokenCollection per argument. It
''' cuts at commas that sit outside any parentheses or array braces, and drops the name and := of a
''' named argument. The constructor also records the identifier reference token found two logical
''' tokens before the range, which IsConstructorArguments later checks for a preceding New. The
''' remaining methods query or transform the stored per-argument collections: name lookup, type
''' text, System.Type arrays and AddOneToAllArguments.
''' </summary>
Public NotInheritable Class ArgumentCollection
    Inherits VBConverterObjectCollection

    Private m_IdentifierReferenceToken As IdentifierReferenceToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal tc As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Me.new()
        Dim x, y As Integer
        Dim pLeft, pRight, bLeft, bRight As Integer
        Dim t As Token

        x = startIndex
        pLeft = 0
        bLeft = 0
'
' let's see if this has a identifier reference token
'
t = tc.Token(startIndex)
' Stepping back twice from the first argument token reaches, for a call such as f(a), the token
' before the opening parenthesis; it is kept only when it is an identifier reference.
If Not t Is Nothing Then
            t = t.PrevLogicalToken
            If Not t Is Nothing Then
                t = t.PrevLogicalToken
                If t.IsIdentifierReferenceToken Then
                    Me.IdentifierReferenceToken = CType(t, IdentifierReferenceToken)
                End If
            End If
        End If
        ' pLeft and bLeft count open parentheses and array braces, and a comma splits only when
        ' both are zero. Example: for a , f ( b , c ) at indices 0 to 7, the comma at 1 yields
        ' [0,0] and x becomes 2, the comma at 5 is inside parentheses, and the tail after the loop
        ' yields [2,7].
        For y = startIndex To endIndex
            t = tc.Token(y)
            If t.IsLeftParenToken Then
                pLeft += 1
            ElseIf t.IsRightParenToken Then
                pLeft -= 1
            ElseIf t.IsArrayStartToken Then
                bLeft += 1
            ElseIf t.IsArrayEndToken Then
                bLeft -= 1
ElseIf t.IsCommaToken Then
	If pLeft = 0 AndAlso bLeft = 0 Then
		' x + 2 <= y - 1 requires a name, :=, and at least one value token before the comma; x
		' then skips past the name and :=.
		If x + 2 <= y - 1 AndAlso tc.Token(x + 1).IsColonEqualsToken Then
		'
		'  This is a named argument.
		'  the name will be VB and in c# it will be :=, so I just
		'  will treat the name as an argument we don't really need the name
		'
			x += 2
		End If

		Me.Contents.Add(New CallingArgumentTokenCollection(tc, x, y - 1))
		x = y + 1
	End If
            End If
        Next

' The last argument has no trailing comma, so it is added here; an empty range, with x past
' endIndex, adds nothing and leaves zero arguments.
If x <= endIndex Then
If x + 2 <= endIndex AndAlso tc.Token(x + 1).IsColonEqualsToken Then
'
'  This is a named argument.
'  the name will be VB and in c# it will be :=, so I just
'  will treat the name as an argument we don't really need the name
'
		x += 2
End If


Me.Contents.Add(New CallingArgumentTokenCollection(tc, x, endIndex))
End If
    End Sub

    Public Property IdentifierReferenceToken() As IdentifierReferenceToken
        Get
            Return m_IdentifierReferenceToken
        End Get
        Set(ByVal Value As IdentifierReferenceToken)
            m_IdentifierReferenceToken = Value
        End Set
    End Property

    Public Function HasNamedArguments() As Boolean
        For Each argumentColleciton As CallingArgumentTokenCollection In Me.Contents
            If Not argumentColleciton.ArgumentName = "" Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function HasArgumentNamed(ByVal argumentName As String) As Boolean
        Return Not ArgumentNamed(argumentName) Is Nothing
    End Function

    Public Function ArgumentNamed(ByVal argumentName As String) As CallingArgumentTokenCollection
        ' Names compare case-insensitively, and entries or names that are Nothing are skipped; any
        ' exception, such as one from a Nothing argumentName, yields Nothing.
        Try
            For Each argCollection As CallingArgumentTokenCollection In Me.Contents
                If Not argCollection Is Nothing AndAlso Not argCollection.ArgumentName Is Nothing AndAlso _
                  argCollection.ArgumentName.ToUpper = argumentName.ToUpper Then
                    Return argCollection
                End If
            Next

            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function TypeString() As String
        Dim results As String = ""
        Try
            Dim tc As CallingArgumentTokenCollection

            ' Each type is followed by a space, so a non-empty result ends with one; on an
            ' exception the text built so far is returned.
            For Each tc In Me.Contents
                If Not tc Is Nothing Then
                    results &= tc.TypeToTargetType & " "
                End If
            Next

            Return results
        Catch ex As Exception
            Return results
        End Try
    End Function

    Public Sub AddOneToAllArguments()
Dim a As CallingArgumentTokenCollection

For Each a In Me.Contents
a.AddOne()
Next
End Sub

    Public Function TypeArray() As System.Type()
        Dim x As Integer
        ' With no contents the upper bound is -1, which gives an empty array.
        Dim types(Me.ContentsCount - 1) As System.Type

        For x = 0 To Me.ContentsCount - 1
            types(x) = CType(Me.Contents(x), CallingArgumentTokenCollection).SystemType
        Next

        Return types
    End Function

    Public Function IsConstructorArguments() As Boolean
        If Me.IdentifierReferenceToken Is Nothing Then
            Return False
        End If
        Dim t As Token
        t = Me.IdentifierReferenceToken.PrevLogicalToken
        If t Is Nothing Then
            Return False
        Else
            Return t.IsNewToken
        End If
    End Function

End Class
