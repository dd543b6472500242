Public NotInheritable Class ArrayStartToken
    Inherits ArrayToken

    ''' <summary>
    ''' Creates a new ArrayStartToken object with a value of Nothing
    ''' </summary>
    '''
    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsArrayStartToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, inAttribute)
    End Sub

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "{"
        End Get
    End Property


    ''' <summary>
    ''' This method goes throught the rest of the tokens looking for the right bracket that complements this
    ''' left bracket.
    ''' </summary>
    ''' <returns>
    ''' An ArrayEndToken object that complements this left bracket.  It returns Nothing if 
    ''' it cannot find a match.
    ''' </returns>
    Public Function MatchingEndArrayToken() As ArrayEndToken
        ' Starts at 1 for this brace. Each nested "{" adds one and each "}" removes one, so the
        ' "}" that brings the count to zero closes this brace. Example: in "{ {1}, {2} }" the
        ' match is the last brace. The scan goes forward only.
        Dim nestCount As Integer = 1

        Dim tTemp As Token = NextLogicalToken
        While Not tTemp Is Nothing
            If tTemp.IsArrayStartToken() Then nestCount += 1
            If tTemp.IsArrayEndToken() Then
                nestCount -= 1
                If nestCount = 0 Then
                    Return DirectCast(tTemp, ArrayEndToken)
                End If
            End If
            tTemp = tTemp.NextLogicalToken
        End While
        Return Nothing      ' The left bracket does not have a match.
    End Function

End Class
