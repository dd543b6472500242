''' <summary>
''' Represents a "Next" line that closes one or more For blocks. The base constructor calls
''' DetermineParent, which counts the identifiers after Next, climbs from the line's parent to the
''' innermost For block and marks it closed. It then keeps closing enclosing For blocks until one
''' block is closed per identifier. That pass sets StartingLine to the outermost block closed and
''' m_ForCount to the number closed, and ToTargetLanguage writes one brace per closed block. The
''' line then takes the parent of the outermost closed block as its own, so it sits at that block's
''' level.
''' </summary>
Public Class NextLine
    Inherits AggregateClosureLine

    '-------- reserved constructors --------------------------------------------
    Public Sub New()
    End Sub

    '-------- UndefinedLine copy constructor -----------------------------------
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    '-------- ClosesLine -------------------------------------------------------
    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(ForLineAbstract)
        End Get
    End Property

    '-------- DetermineParent --------------------------------------------------
    Protected Overrides ReadOnly Property DetermineParent(ByVal ul As UndefinedLine) As AggregateLogicalLine
        Get
            ' With no parent there is nothing to close, so no parent is reported.
            Dim candidate As AggregateLogicalLine = ul.Parent
            If IsNothing(candidate) Then
                Return Nothing
            End If
            Dim stepsClimbed As Integer
            Dim variableCount As Integer = NbrNextVariables
            stepsClimbed = 0
            ' Climbs at most one step per Next variable, stopping at the first strict subclass of
            ' ClosesLine or at a block already closed. With "Next" alone the count is 0, so the
            ' loop does not run and the immediate parent is closed.
            Do While Not (candidate.GetType().IsSubclassOf(ClosesLine) OrElse candidate.IsClosed) And stepsClimbed < variableCount
                candidate = candidate.Parent
                If IsNothing(candidate) Then
                    Return Nothing
                End If
                stepsClimbed += 1
            Loop
            ' For "Next j, i" the count is 2. The first loop finds the inner For, and this loop
            ' moves to the outer For when it is the inner one's parent, closing it and leaving
            ' m_ForCount at 2.
            candidate.IsClosed = True
            m_ForCount = 1
            Do While m_ForCount < variableCount AndAlso Not IsNothing(candidate.Parent) AndAlso candidate.Parent.GetType().IsSubclassOf(ClosesLine)
                candidate = candidate.Parent
                candidate.IsClosed = True
                m_ForCount += 1
            Loop
            ' StartingLine is the outermost block closed. Its parent is returned, so this line
            ' becomes a sibling of that For rather than a child of it.
            StartingLine = candidate
            Return candidate.Parent
        End Get
    End Property

    ' Set by DetermineParent, which the base constructor calls: the number of For blocks closed.
    Private m_ForCount As Integer

    ''' <summary>
    ''' One closing brace per For block closed, so "Next j, i" closes both loops.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String = "}"
        ' The loop runs from 2, so an m_ForCount of 1 gives a single "}". A count of 3 gives three
        ' braces joined by CRLF.
        For i As Integer = 2 To m_ForCount
            s &= vbCrLf & "}"
        Next
        Return s
    End Function

    '-------- NbrNextVariables -------------------------------------------------
    Public ReadOnly Property NbrNextVariables() As Integer
        Get
            Dim count As Integer = 0
            Dim t As Token
            ' Counts every identifier token on the line. Any token that is not an identifier, such
            ' as a comma, adds nothing.
            For Each t In Tokens.Contents
                If t.IsIdentifierToken() Then
                    count += 1
                End If
            Next
            Return count
        End Get
    End Property

    '-------- Determine if a ul matches an instance of this logical line class -
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' An empty line cannot match. Otherwise only a first token that is the Next keyword
            ' matches, so "Resume Next" does not match here.
            If u.LogicalTokenCount < 1 Then
                Return False
            End If
            If u.FirstLogicalToken.IsNextToken() Then
                Return True
            End If
            Return False
        End Get
    End Property
End Class
