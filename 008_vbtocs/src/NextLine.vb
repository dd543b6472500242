''' <summary>
''' Closes For loops. NbrNextVariables counts the identifier tokens on the line, so "Next" gives 0
''' and "Next j, i" gives 2. DetermineParent starts at the UndefinedLine's parent and climbs at most
''' that many levels. It stops early at an ancestor that is a ForLineAbstract subclass or is already
''' closed, and returns Nothing if the chain runs out. The ancestor reached is marked closed and
''' stored as StartingLine, and its parent becomes this line's parent, so a plain Next closes its
''' immediate parent.
''' </summary>
Public Class NextLine
    Inherits AggregateClosureLine

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New( _
    ByVal ul As UndefinedLine)
        MyBase.new(ul)
    End Sub

    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(ForLineAbstract)
        End Get
    End Property

    Protected Overrides ReadOnly Property DetermineParent( _
    ByVal ul As UndefinedLine) As AggregateLogicalLine
        Get
            Dim n As Integer
            Dim parent As AggregateLogicalLine
            Dim i As Integer

            parent = ul.Parent

            If IsNothing(parent) Then Return Nothing

            n = Me.NbrNextVariables
            i = 0

            Do While Not (parent.GetType().IsSubclassOf(ClosesLine) OrElse parent.IsClosed) And i < n

                parent = parent.Parent

                If IsNothing(parent) Then Return Nothing

                i += 1
            Loop

            parent.IsClosed = True
            Me.StartingLine = parent

            Return parent.Parent
        End Get
    End Property

    Public ReadOnly Property NbrNextVariables() As Integer
        Get
            Dim n As Integer
            Dim t As Token

            n = 0

            For Each t In Me.Tokens.Contents

                If t.IsIdentifierToken() Then
                    n += 1
                End If

            Next

            Return n
        End Get
    End Property

    Public Overloads Shared ReadOnly Property Match( _
    ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            If u.FirstLogicalToken.IsNextToken() Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

End Class
