'''class SplitFunction
''' <summary>
''' Split, represents ".Split(char)"
''' HACK: assumes that string array is the return value for Split()
''' </summary>
''' <remarks></remarks>
Public Class SplitFunction
    Inherits BuiltInStatement
    '''constructor SplitFunction()
    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Matches Split with two arguments: a string-typed first argument, and a string-typed or
    ''' vbCrLf second one. Any exception means no match.
    ''' </summary>
    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPosition As Integer) As Boolean
        'Preliminary set up.  The TokenCollection class requires that the AllTokens object
        'and StartPos are set before being used
        Try

            'Setup variables related to the TokenCollection class.
            AllTokens = tc
            ' AllTokens and StartPos must be set before the argument helpers below are called.
            Me.StartPos = startPosition

            'Statement should be named
            If Not IsStatementNamed("Split") Then Return False

            'Should be two arguments
            If NbrCallingArguments() <> 2 Then Return False

            If Not CallingArgument(0).Token(0).IsStringType() Then Return False

            If Not (CallingArgument(1).Token(0).IsStringType()) AndAlso Not (CallingArgument(1).Token(0).IsVbCrLfToken()) Then

                Return False

            End If

            'Set the end point, then return.
            ParseExpression()
            ParseEndingPos()
            Return True
        Catch e As Exception
            Return False
        End Try

    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim cat As CallingArgumentTokenCollection = CallingArgument(1)
        Dim arg As String = ""

        ' Example: Split(s, ",") becomes s.Split(','); a vbCrLf separator becomes '\n'.
        If cat.ContentsCount = 1 Then
            Dim o As Token = cat.Token(0)
            If o.IsStringToken Then
                Dim s As StringToken = CType(o, StringToken)
                If s.Value.Length = 1 Then
                    arg = "'" & s.Value & "'"
                    'Convert "\" to "\\"
                    arg = arg.Replace("\", "\\")
                    'Convert "'" to "\'"
                    If s.Value = "'" Then arg = "'\''"
                End If
            ElseIf o.IsVbCrLfToken Then
                arg = "'\n'"
            End If
        End If

        If arg = "" Then
            ' Other separators use their first character, so Split(s, sep) becomes
            ' s.Split(sep.ToCharArray()[0]).
            arg = cat.ToTargetLanguage & ".ToCharArray()[0]"
        End If

        Dim result As String = CallingArgument(0).ToTargetLanguage & ".Split(" & arg & ")"

        Return result
    End Function
End Class
