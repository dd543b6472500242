Option Strict Off
Option Explicit On

''' <summary>
''' Converts the VB Replace(expression, find, replace) call into a .Replace call on the first
''' argument.
''' </summary>
Public Class ReplaceFunction
    Inherits BuiltInStatement
    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPosition As Integer) As Boolean

        '   <Replace> (expression, find, replace)
        '###############################################################################
        Try
            ' Save starting spot
            AllTokens = tc ' Debug helper
            StartPos = startPosition

            If Not IsStatementNamed("Replace") Then Return False
            ' inspect parameters
            ' Exactly three parameters
            If NbrCallingArguments() <> 3 Then Return False

            ' must evaluate to StringType
            If Not CallingArgument(0).Token(0).IsStringType Then Return False

            ' Parse all of the arguments
            ParseExpression()
            ParseEndingPos()

            Return True ' its a match
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only three arguments reach here, because Match rejects every other count. For example,
    ''' Replace(s, "a", "b") becomes s.Replace("a", "b").
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Emit the code
        Return (CallingArgument(0).ToTargetLanguage & ".Replace(" & CallingArgument(1).ToTargetLanguage & ", " & CallingArgument(2).ToTargetLanguage & ")")
    End Function
End Class
