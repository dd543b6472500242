Option Strict Off
Option Explicit On 

''' <summary>
''' Converts Right(s, n) to a Substring call. It requires exactly two arguments, with the first
''' starting with a string-typed token.
''' </summary>
Public Class RightFunction
Inherits BuiltInStatement

   Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
       Try

           Me.AllTokens = tc
           Me.StartPos = startPos

           If Not IsStatementNamed("Right") Then Return False

           'Error checking starts here
           If NbrCallingArguments <> 2 Then
               Return False
           Else
               If Not CallingArgument(0).Token(0).IsStringType Then
                   Return False
               End If
           End If

           'First parse the call identifier
           ParseExpression()

           'Now parse the ending pos;
           ParseEndingPos()

           Return True
       Catch e As Exception
           'This is just the way the original code author designed the algorithm
           'not to raise errors but to return false.
           Return False
       End Try

   End Function

   Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
       Dim st As CallingArgumentTokenCollection = Me.CallingArgument(0)
       Dim len As CallingArgumentTokenCollection = Me.CallingArgument(1)

       ' Right(name, 3) becomes name.Substring(name.Length - 3, 3). Each argument's text appears
       ' twice in the output.
       Return st.ToTargetLanguage & ".Substring(" _
           & st.ToTargetLanguage & ".Length - " & len.ToTargetLanguage _
           & ", " & len.ToTargetLanguage & ")"

   End Function
End Class ' End RightFunction
