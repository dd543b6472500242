''' <summary>
''' Integer literal token for octal numbers. Match needs at least three characters whose first two,
''' after an optional sign checked by HasLeadingSign, are &amp;O in any case. So "&amp;O7" and
''' "-&amp;o7" match, but "&amp;O" does not. ToTargetLanguage keeps the sign and reads only the
''' leading run of digits 0 to 7 as a UInt64. It appends whatever follows that run unchanged, so
''' "-&amp;O777L" becomes "-0x1FFL".
''' </summary>
Public NotInheritable Class OctalToken
    Inherits IntegerTypeToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New( _
    ByVal t As Token)
        MyBase.new(t)
    End Sub

    Public Sub New( _
    ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
    ByVal logicalLineIndex As Integer, _
    ByVal value As String, _
    ByVal inAttribute As Boolean)

        MyBase.new(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Overrides Function IsOctalToken() As Boolean
        Return True
    End Function

    Public Overloads ReadOnly Property Match(ByVal token As String) As Boolean
        Get
            If token.Length < 3 Then Return False

            Dim leadingNumber As String

            If HasLeadingSign(token) Then
                leadingNumber = Mid(token, 2, 2)
            Else
                leadingNumber = Left(token, 2)
            End If


            If String.Equals(leadingNumber, "&O", StringComparison.OrdinalIgnoreCase) Then
                Return True
            Else
                Return False
            End If

        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String

        ' Keeps any sign, drops the prefix and writes the octal digits as hex. For example, "&O17" becomes "0xF".
        Dim sign As String = ""
        If HasLeadingSign(Value) Then
            sign = Left(Value, 1)
            s = Mid(Value, 4)
        Else
            s = Mid(Value, 3)
        End If
        Dim digitCount As Integer = 0
        While digitCount < s.Length AndAlso s(digitCount) >= "0"c AndAlso s(digitCount) <= "7"c
            digitCount += 1
        End While
        Return sign & "0x" & Convert.ToUInt64(Left(s, digitCount), 8).ToString("X") & Mid(s, digitCount + 1)
    End Function

End Class
