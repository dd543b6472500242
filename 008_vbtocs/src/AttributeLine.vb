' Logical line holding one attribute block. It matches when the first token is an attribute start
' and the last is an attribute end, or when the last is a comment directly after that end.
' Conversion concatenates each token's converted text, and the line reports itself as not
' significant.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic

Public NotInheritable Class AttributeLine
    Inherits NonAggregateLogicalLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        ' Tokens on an attribute line are removed from the identifier reference tokens as soon as
        ' the base constructor has run.
        Me.RemoveFromIdentifierReferenceTokens()
    End Sub
    Public Overrides Function IsAttributeLine() As Boolean
        Return True
    End Function

    Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' Fewer than two tokens cannot hold both a start token and an end token.
            If u.TokenCount < 2 Then
                Return False
            End If
            If u.FirstToken.IsAttributeStartToken Then
                If u.LastToken.IsAttributeEndToken Then
                    Return True
                Else
                    If u.LastToken.IsCommentToken Then
                        ' The token just before the comment is found by the comment's logical line
                        ' index minus one.
                        If CType(u.Tokens.Contents(u.LastToken.LogicalLineIndex - 1), Token).IsAttributeEndToken Then
                            ' The last token is a comment right after the attribute end token.
                            Return True
                        End If
                    End If

                End If
            End If
            Return False
        End Get
    End Property


    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String = ""
        For Each t As Token In Me.Tokens.Contents
            If t.Value = "Assembly:" Then
                ' An Assembly: token that follows text ending in a comma closes the current group
                ' and opens a new one; for example "[A," becomes "[A]", then a line break, then
                ' "[".
                If s Like "*," Then
                    s = VB.Left(s, s.Length - 1) & "]" & vbCrLf & "["
                End If
            End If
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then
                ' For J#, a token whose value ends in a colon has the last character of its
                ' converted text dropped and a space appended instead.
                If t.Value Like "*:" Then
                    s &= VB.Left(t.ToTargetLanguage(""), t.ToTargetLanguage("").Length - 1) & " "
                Else
                    s &= t.ToTargetLanguage("")
                End If
            Else
                s &= t.ToTargetLanguage("")
            End If
            
        Next
        Return s


    End Function

    Public Overrides ReadOnly Property IsSignificant() As Boolean
        Get
            Return False
        End Get
    End Property

End Class
