''' <summary>
''' Integer literal token written in VB hex notation and converted to a 0x literal.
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

    ''' <summary>
    ''' Needs at least three characters, with "&amp;H" at the start or just after a leading sign, so
    ''' "-&amp;H1" matches. The test is case-sensitive, so "&amp;h1" does not match.
    ''' </summary>
    Default Public Shadows ReadOnly Property Match(ByVal token As String) As Boolean
        Get
            If token.Length < 3 Then Return False
            Dim s As String
            If HasLeadingSign(token) Then
                s = Mid(token, 2, 2)
            Else
                s = Left(token, 2)
            End If
            If s = "&H" Then Return True
            Return False
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Removes the &H or &h marker, any leftover & and the L, S and % type suffixes, then moves
        ' a leading sign in front of the prefix: "-&HFFL" becomes "-0xFF".
        Dim s As String = Replace(Value, "&H", "")
        s = Replace(s, "&h", "")
        s = Replace(s, "&", "")
        s = Replace(s, "L", "")
        s = Replace(s, "S", "")
        s = Replace(s, "l", "")
        s = Replace(s, "s", "")
        s = Replace(s, "%", "")
        Dim sign As String = ""
        If HasLeadingSign(s) Then
            sign = Left(s, 1)
            s = Mid(s, 2)
        End If
        Return sign + "0x" + s
    End Function
End Class
