''' <summary>
''' Converts a line holding a whole attribute block, token by token, and reports the line as not
''' significant. Assembly attributes sharing one block are split into separate bracket groups, and
''' for the JSharp target colon suffixes become a space.
''' </summary>
Public NotInheritable Class AttributeLine
    Inherits NonAggregateLogicalLine

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        RemoveFromIdentifierReferenceTokens()
    End Sub

    Public Overrides Function IsAttributeLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The line needs at least two tokens and an attribute start first; the attribute end must be
    ''' last, or last but one when the last token is a comment.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            With u
                If .TokenCount < 2 Then Return False
                If Not .FirstToken.IsAttributeStartToken Then Return False

                If .LastToken.IsAttributeEndToken Then
                    Return True
                ElseIf .LastToken.IsCommentToken Then
                    If CType(.Tokens.Contents(.LastToken.LogicalLineIndex - 1), Token).IsAttributeEndToken Then Return True
                End If


            End With
            Return False
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String
        Dim t As Token

        s = ""

        For Each t In Tokens.Contents
            ' Each Assembly: that follows a comma turns that comma into ], a line break and [,
            ' giving every assembly attribute its own brackets.
            If t.Value = "Assembly:" AndAlso s Like "*," Then
                s = Left(s, s.Length - 1)
                s += "]" + vbCrLf + "["
            End If

            If ModCSharp.TargetLanguage = TargetLanguageType.JSharp Then
                ' A token ending in a colon has the last character of its output dropped and a
                ' space added.
                If t.Value Like "*:" Then
                    s += Left(t.ToTargetLanguage, t.ToTargetLanguage.Length - 1) + " "
                Else
                    s += t.ToTargetLanguage()
                End If
            Else
                s += t.ToTargetLanguage()
            End If
        Next t

        Return s
    End Function

    Public Overrides ReadOnly Property IsSignificant() As Boolean
        Get
            Return False
        End Get
    End Property
End Class
