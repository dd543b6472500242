''' <summary>
''' Represents hexadecimal integer literals. Match tests whether literal text starts with the &amp;H
''' prefix, allowing a leading sign. ToTargetLanguage rewrites the literal in 0x form, keeping the
''' sign and dropping type suffixes.
''' </summary>
Public NotInheritable Class HexToken
    Inherits IntegerTypeToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Overrides Function IsHexToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal InAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, InAttribute)
    End Sub

    Default Public ReadOnly Property Match(ByVal token As String) As Boolean
        Get
            ' Text shorter than three characters can't hold the prefix plus a digit.
            If token.Length < 3 Then Return False

            Dim prefix As String
            If HasLeadingSign(token) Then
                prefix = Mid(token, 2, 2)
            Else
                prefix = Left(token, 2)
            End If

            ' The comparison is case-sensitive, so only an upper-case &H prefix matches; "-&H1F"
            ' matches through the sign branch.
            If prefix = "&H" Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim sign As String = ""
        Dim digits As String = Me.Value
        If HasLeadingSign(digits) Then
            sign = Left(digits, 1)
            digits = Mid(digits, 2)
        End If
        ' These removals take out the prefix in either case and the &, L, S and % suffix
        ' characters, none of which is a hex digit. For example, "-&H1FL" gives sign "-" and
        ' digits "1F", so the result is "-0x1F".
        digits = Replace(digits, "&H", "")
        digits = Replace(digits, "&h", "")
        digits = Replace(digits, "&", "")
        digits = Replace(digits, "L", "")
        digits = Replace(digits, "S", "")
        digits = Replace(digits, "l", "")
        digits = Replace(digits, "s", "")
        digits = Replace(digits, "%", "")
        Return sign & "0x" & digits
    End Function
End Class
