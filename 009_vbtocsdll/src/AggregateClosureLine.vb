Imports StringBuilderExtensions

''' <summary>
''' Base for lines that close a block. While it is constructed, it finds the open block it ends,
''' marks that block closed, stores it as StartingLine and takes that block's parent as its own
''' parent. Subclasses name the block type they close through ClosesLine and, optionally,
''' AlternateClosesLine. The converted text of every such line is a single closing brace.
''' </summary>
Public MustInherit Class AggregateClosureLine
    Inherits NonAggregateLogicalLine

    Protected Sub New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        ' Me(ul) calls the default property DetermineParent, which also sets StartingLine and
        ' IsClosed as side effects.
        Parent = Me(ul)
    End Sub

    Public NotOverridable Overrides Function IsAggregateClosureLine() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Block line type this line closes; subclasses of that type match as well.
    ''' </summary>
    Public MustOverride ReadOnly Property ClosesLine() As System.Type

    'SUB-CLASSED
    Public Overridable ReadOnly Property AlternateClosesLine() As System.Type
        Get
            Return Nothing
        End Get
    End Property

    Default Protected Overridable ReadOnly Property DetermineParent(ByVal ul As UndefinedLine) As AggregateLogicalLine
        Get
            Dim potentialStartingLine As AggregateLogicalLine = ul.Parent
            If potentialStartingLine Is Nothing Then Return Nothing

            ' The walk climbs from the undefined line's parent through enclosing blocks. It stops
            ' at the first open block whose type is ClosesLine, a subclass of it, or
            ' AlternateClosesLine; an End If also stops at an open Else-type line. Reaching the
            ' top without a match returns Nothing and leaves StartingLine unset.
            Do
                If IsEndIfLine AndAlso potentialStartingLine.IsClosed = False AndAlso potentialStartingLine.IsElseLineAbstract Then
                    'Exit the DO
                    Exit Do

                ElseIf Not potentialStartingLine.GetType.IsSubclassOf(ClosesLine) AndAlso _
                  Not potentialStartingLine.GetType Is ClosesLine AndAlso _
                  Not potentialStartingLine.GetType Is AlternateClosesLine OrElse potentialStartingLine.IsClosed Then
                    potentialStartingLine = potentialStartingLine.Parent
                    If potentialStartingLine Is Nothing Then
                        Return Nothing
                    End If

                Else
                    'Exit the DO
                    Exit Do
                End If
            Loop
            ' Marking the block closed stops a later closing line from matching it again, so
            ' nested blocks pair innermost first.
            potentialStartingLine.IsClosed = True
            StartingLine = potentialStartingLine
            Return potentialStartingLine.Parent
        End Get
    End Property

    ''' <summary>
    ''' Opening block matched by DetermineParent; Nothing when no enclosing block matched.
    ''' </summary>
    Private m_StartingLine As AggregateLogicalLine
    Public Property StartingLine() As AggregateLogicalLine
        Get
            Return m_StartingLine
        End Get
        Set(ByVal value As AggregateLogicalLine)
            m_StartingLine = value
        End Set
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The same closing brace is written whatever kind of block is being ended.
        Return "}"
    End Function
End Class
