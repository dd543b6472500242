' Base for lines that close a block and emit "}". On construction the default property walks up
' from the line's parent to the opener it closes. It marks that opener closed, records it as
' StartingLine and returns the opener's parent as this line's parent, so opener and closer sit at
' the same level. ClosesLine is read while the base constructor runs.
Option Explicit On
Option Strict On
Public MustInherit Class AggregateClosureLine
    Inherits NonAggregateLogicalLine
    Public MustOverride ReadOnly Property ClosesLine() As System.Type
    Protected Sub New()
    End Sub
    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        Parent = Me(ul)
    End Sub
    Public NotOverridable Overrides Function IsAggregateClosureLine() As Boolean
        Return True
    End Function
    Public Overridable ReadOnly Property AlternateClosesLine() As System.Type
        Get
            Return Nothing
        End Get
    End Property
    Default Protected Overridable ReadOnly Property DetermineParent(ByVal ul As UndefinedLine) As AggregateLogicalLine
        Get
            Dim r As AggregateLogicalLine = ul.Parent
            If r Is Nothing Then Return Nothing
            ' Climbs past lines that are neither ClosesLine, a subclass of it nor
            ' AlternateClosesLine. Because AndAlso binds tighter than OrElse, an already closed
            ' line is also skipped, and running out of parents returns Nothing.
            While Not r.GetType.IsSubclassOf(ClosesLine) AndAlso Not r.GetType Is ClosesLine AndAlso Not r.GetType Is AlternateClosesLine OrElse r.IsClosed
                ' An End If line stops at an open Else-type line and closes that instead.
                If IsEndIfLine() AndAlso Not r.IsClosed AndAlso r.IsElseLineAbstract Then Exit While
                r = r.Parent
                If r Is Nothing Then Return Nothing
            End While
            r.IsClosed = True
            StartingLine = r
            Return r.Parent
        End Get
    End Property
    Dim m_StartingLine As AggregateLogicalLine
    Public Property StartingLine() As AggregateLogicalLine
        Get
            Return m_StartingLine
        End Get
        Set(ByVal Value As AggregateLogicalLine)
            m_StartingLine = Value
        End Set
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "}"
    End Function
End Class
