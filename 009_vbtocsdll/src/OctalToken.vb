Option Explicit On 

Imports System.Text.RegularExpressions

Public NotInheritable Class OctalToken
    Inherits IntegerTypeToken

    '-------- reserved constructors --------------------------------------------
    Public Sub New()
    End Sub

    '-------- Copy Constructor - all current overriding classes should implement 
    '-------- the same copy constructor ----------------------------------------
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    '-------- logical line constructors ----------------------------------------
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Overrides Function IsOctalToken() As Boolean
        Return True
    End Function
    '----- Determine if a token is an octal literal ------------------------
    Default Public ReadOnly Property Match(ByVal token As String) As Boolean
        Get
            ' The shortest octal literal has three characters, such as "&O7"; anything shorter
            ' cannot match.
            If token.Length < 3 Then
                Return False
            End If
            Dim StartOfToken As String
            ' A leading sign moves the prefix one place, so "-&O17" is checked from its second
            ' character.
            If HasLeadingSign(token) Then
                StartOfToken = Mid(token, 2, 2)
            Else
                StartOfToken = Left(token, 2)
            End If
            If UCase(StartOfToken) = "&O" Then
                Return True
            End If
            Return False
        End Get
    End Property


    '-------- ToTargetLanguage ----------------------------------------------------------
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Keeps any leading sign, drops the two-character "&O" prefix and writes the octal
        ' digits as a decimal number, so "&O17" becomes "15" and "-&O17" becomes "-15".
        Dim Sign As String = ""
        If HasLeadingSign(Value) Then Sign = Left(Value, 1)
        Dim RightDigits As String = Mid(Value, Sign.Length + 3)
        Dim OctalDigits As String = Regex.Match(RightDigits, "^[0-7]*").Value
        Return Sign & Convert.ToUInt64(OctalDigits, 8).ToString() & Mid(RightDigits, OctalDigits.Length + 1)
    End Function

End Class
