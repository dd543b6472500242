''' <summary>
''' Resolves chr(#) for # less than 128 to '\n' type format
''' </summary>
Public NotInheritable Class ChrFunction
    Inherits BuiltInStatement
    ''' <summary>
    ''' Kept as text; Number converts it with CInt and CStr on each access.
    ''' </summary>
    Private m_Number As String
    Private m_chrToken As IdentifierReferenceToken
    Public Sub New()
        'do nothing
    End Sub
    Public Property Number() As Integer
        Get
            Return CInt(m_Number)
        End Get
        Set(ByVal Value As Integer)
            m_Number = CStr(Value)
        End Set
    End Property
    Public Property ChrToken() As IdentifierReferenceToken
        Get
            Return m_chrToken
        End Get
        Set(ByVal Value As IdentifierReferenceToken)
            m_chrToken = Value
        End Set
    End Property

    ''' <summary>
    ''' Matches only Chr(n) where n is an integer literal below 128; any exception in the token
    ''' lookahead counts as no match, and ChrToken is set even when matching fails.
    ''' </summary>
    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Try
            Dim t As Token = tc.Token(startPos)
            If t.IsIdentifierReferenceToken = False Then Return False
            Me.ChrToken = DirectCast(t, IdentifierReferenceToken)
            If t.Value.ToUpper = "CHR" AndAlso t.NextLogicalToken.IsLeftParenToken() AndAlso t.NextLogicalToken.NextLogicalToken.IsIntegerTypeToken _
            AndAlso t.NextLogicalToken.NextLogicalToken.NextLogicalToken.IsRightParenToken Then
                Me.Number = CInt(DirectCast(t.NextLogicalToken.NextLogicalToken, IntegerTypeToken).Value)
                If Me.Number < 128 Then
                    ' The closing paren lies three tokens after Chr, so the match spans Chr, (, n
                    ' and ).
                    EndingPos = startPos + 3
                    Return True
                End If
            End If

            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim result As String

        Select Case Me.Number
            Case 0 : result = "\0"
            Case 7 : result = "\a"
            Case 8 : result = "\b"
            Case 9 : result = "\t"
            Case 10 : result = "\n"
            Case 11 : result = "\v"
            Case 12 : result = "\f"
            Case 13 : result = "\r"
            Case Else
                result = Hex(Me.Number)
                If result.Length = 1 Then
                    result = "\u000" & result
                Else
                    result = "\u00" & result
                End If
        End Select
        'a constant declared as a string needs a string literal rather than a character literal
        If ChrToken.LogicalLine.IsConstantDeclarationLine Then
            Dim cdc As ConstantDeclarationLine = DirectCast(ChrToken.LogicalLine, ConstantDeclarationLine)
            Dim cd As ConstantDefinition = DirectCast(cdc.Definitions(0), ConstantDefinition)
            ' Checks the first definition's type case-insensitively, e.g. Const s As String =
            ' Chr(9) becomes "\t" rather than '\t'.
            If cd.Type.ToTargetLanguage.ToUpper = "STRING" Then
                Return """" & result & """"
            End If
        End If
        Return "'" & result & "'"
    End Function
End Class
