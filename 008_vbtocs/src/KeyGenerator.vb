Imports System.Security.Cryptography

''' <summary>
''' Produces and checks 25-character keys drawn from the 35 entries of chars. Keys are shown as five
''' dash-separated groups of five.
''' </summary>
Public NotInheritable Class KeyGenerator
    Public code As Integer
    Public chars As String()

    Public Sub New()
        MyBase.New()
        code = 888

        chars = New String() _
        {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "A", "B", "C", _
        "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "P", "Q", _
        "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
    End Sub

    Private Function FormatKey(ByVal key As String) As String
        Return Mid(key, 1, 5) & "-" & Mid(key, 6, 5) & "-" & Mid(key, 11, 5) & _
        "-" & Mid(key, 16, 5) & "-" & Mid(key, 21, 5)
    End Function


    Public Function GenerateKey() As String
        Dim key As String
        ' Candidates are drawn until CheckKey accepts one, so the number of attempts is random and
        ' has no upper limit.
        Do
            key = GenerateKeyCandidate()
        Loop While Not CheckKey(key)
        Return FormatKey(key)
    End Function

    Private Function GenerateKeyCandidate() As String
        Dim str As String = ""
        Dim i As Integer
        For i = 1 To 25
            str = str & GenerateChar()
        Next
        Return str
    End Function

    Public Function GenerateChar() As String
        Dim r As Integer
        Dim buffer(3) As Byte
        ' Each character uses four fresh random bytes. Masking off the sign bit keeps the Int32
        ' non-negative, so Mod 35 gives an index from 0 to 34, matching the 35 entries of chars.
        Dim rng As RandomNumberGenerator = RandomNumberGenerator.Create()
        rng.GetBytes(buffer)
        r = (BitConverter.ToInt32(buffer, 0) And &H7FFFFFFF) Mod 35
        Return chars(r)
    End Function

    Public Function CheckKey(ByVal key As String) As Boolean
        Dim i As Integer
        Dim c As Char
        Dim total As Long = 0
        ' Dashes and spaces are removed first, so a formatted key and its raw 25-character
        ' candidate produce the same total.
        key = Replace(key, "-", "")
        key = Replace(key, " ", "")
        For i = 0 To key.Length - 1
            c = key.Chars(i)
            total = total + Asc(c)
            ' The running sum of character codes is pulled back by 1000 whenever it passes 1000.
            ' For example, 990 plus "A" (65) gives 1055, which becomes 55.
            If total > 1000 Then total = total - 1000
        Next
        ' A key is valid only when the final wrapped sum equals the code field set in the
        ' constructor.
        If total = code Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
