' Base for lines that open a block holding child logical lines. Children live in LogicalLines, and
' AllLogicalLines and AllTokensOfType combine this line's own result with each child's
' recursively. Identifiers is a per-block collection created on first use, which ResolveTerm
' consults. IsClosed is set once a closing line has matched this block.
Option Explicit On
Option Strict On
Public MustInherit Class AggregateLogicalLine
    Inherits LogicalLine
    Protected Sub New()
    End Sub
    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    ''' <summary>
    ''' Returns Nothing unless a subclass overrides it; IsExitableLine likewise returns False by
    ''' default.
    ''' </summary>
    Public Overridable Function ExitLineType() As System.Type
    End Function
    Overridable Function ShouldContainIdentifiers() As Boolean
        ' Interface member lines hold no identifiers of their own; every other block does unless a
        ' subclass overrides this.
        If IsInterfaceMemberLine Then Return False
        Return True
    End Function
    Default Public Overloads Overridable ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            ' Looks the term up through the default member of this block's Identifiers collection,
            ' passing an empty identifier.
            Return Identifiers(term, "")
        End Get
    End Property
    Public NotOverridable Overrides ReadOnly Property AllLogicalLines() As LogicalLineCollection
        Get
            Dim r As New LogicalLineCollection
            ' The base result comes first, then each child's complete list, so a nested line's
            ' entries follow its enclosing line's own.
            r.Add(MyBase.AllLogicalLines)
            For Each ll As LogicalLine In LogicalLines.Contents
                r.Add(ll.AllLogicalLines)
            Next
            Return r
        End Get
    End Property
    Public NotOverridable Overrides ReadOnly Property AllTokensOfType(ByVal type As System.Type) As TokenCollection
        Get
            Dim r As TokenCollection = MyBase.AllTokensOfType(type)
            For Each ll As LogicalLine In LogicalLines.Contents
                For Each t As IdentifierToken In ll.AllTokensOfType(type).Contents
                    r.Add(t)
                Next
            Next
            Return r
        End Get
    End Property
    Dim m_Identifiers As IdentifierIndexedCollection
    Public ReadOnly Property Identifiers() As IdentifierIndexedCollection
        Get
            If m_Identifiers Is Nothing Then m_Identifiers = New IdentifierIndexedCollection
            Return m_Identifiers
        End Get
    End Property
    Public Overrides Function IsAggregateLogicalLine() As Boolean
        Return True
    End Function
    Dim m_logicalLines As LogicalLineCollection
    Public Property LogicalLines() As LogicalLineCollection
        Get
            If m_logicalLines Is Nothing Then
                m_logicalLines = New LogicalLineCollection
            End If
            Return m_logicalLines
        End Get
        Set(ByVal Value As LogicalLineCollection)
            m_logicalLines = Value
        End Set
    End Property
    Dim m_IsClosed As Boolean
    Public Property IsClosed() As Boolean
        Get
            Return m_IsClosed
        End Get
        Set(ByVal Value As Boolean)
            m_IsClosed = Value
        End Set
    End Property
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            ' Every block line is followed by an opening brace in the output, matched by the "}" a
            ' closing line emits.
            Return True
        End Get
    End Property

    Public Overridable Function IsExitableLine() As Boolean
    End Function
End Class
