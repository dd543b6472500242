''' <summary>
''' Token range for the left side of an assignment statement. Its text output drops a trailing empty
''' argument list and rewrites a leading MyBase qualifier to the target keyword. MidArguments splits
''' a Mid or Mid$ statement target into token ranges for the destination, the start and an optional
''' length.
''' </summary>
Public NotInheritable Class AssignmentLeftSideTokenCollection
    Inherits StatementTokenCollection


    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    ''' <summary>
    ''' Assumes the layout Mid ( dest , start [, length] ), with the destination as the single token
    ''' at index 2. It returns two ranges when there is no length argument and three when there is
    ''' one.
    ''' </summary>
    Public Function MidArguments() As ArrayList
        Dim result As New ArrayList()
        If FirstLogicalToken.Value.ToUpper() = "MID" OrElse
           FirstLogicalToken.Value.ToUpper() = "MID$" Then


            'the destination string
            result.Add(New TokenCollection(Me, 2, 2))

            'Get the Start Position
            'We must account for nested for the third argument

            Dim nextIndex As Integer

            nextIndex = 0
            ' Walks from the first start-argument token, counting parentheses. The walk stops at a
            ' comma at depth zero, or at an unmatched ")" that closes Mid(, which means no length
            ' argument follows.
            Dim t As Token = FifthLogicalToken
            Dim parenCount As Integer = 0
            Dim found3rdArg As Boolean = False
            Do Until (parenCount = 0 AndAlso t.IsCommaToken)

                nextIndex = nextIndex + 1
                t = t.NextLogicalToken
                If t Is Nothing Then Exit Do

                If t.IsLeftParenToken Then parenCount = parenCount + 1

                If t.IsRightParenToken Then
                    parenCount = parenCount - 1
                    If parenCount = -1 Then
                        found3rdArg = True
                        Exit Do
                    End If
                End If
            Loop

            ' nextIndex counts the steps taken. For Mid(s, 3, 2), token 4 is "3" and one step
            ' reaches the comma at 5, so the range is 4..4.
            result.Add(New TokenCollection(Me, 4, 3 + nextIndex))
            If found3rdArg = True Then Return result
            ' Skips the comma: index 6 is "2" in the example above.
            Dim index As Integer = nextIndex + 5

            'Get the MaxLength parameter
            nextIndex = index
            t = Contents.Item(index)
            parenCount = 0
            ' The loop ends on the ")" that drops depth to -1, which closes Mid(. So for Mid(s, 3,
            ' 2) the length range is 6..6.
            Do Until (parenCount = -1 AndAlso t.IsRightParenToken)
                nextIndex = nextIndex + 1
                t = t.NextLogicalToken

                If t Is Nothing Then Exit Do

                If t.IsLeftParenToken Then parenCount = parenCount + 1
                If t.IsRightParenToken Then parenCount = parenCount - 1
            Loop

            result.Add(New TokenCollection(Me, index, nextIndex - 1))
        End If
        Return result

    End Function


    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim LeftSide As String = MyBase.ToTargetLanguage

        ' Strips a trailing "()" so that a call rendered as "x()" becomes the assignable "x". The
        ' length check needs at least three characters.
        If Trim(LeftSide).Length > 2 AndAlso Right(LeftSide, 2) = "()" Then
            LeftSide = Left(LeftSide, LeftSide.Length - 2)
        End If

        If LeftSide Like "MyBase.*" Then
            ' Mid(LeftSide, 8) drops the seven characters of "MyBase." and keeps the member path.
            LeftSide = TargetMyBaseKeyword & "." & Mid(LeftSide, 8)
        End If

        Return LeftSide
    End Function
End Class
