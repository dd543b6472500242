' Base for lines that open a block and own the lines inside it. Each block keeps a lazily created
' collection of child logical lines, a lazily created identifier index used to resolve terms, and
' an IsClosed flag that the closing line sets. Token and line queries recurse: they merge this
' line's own results with those of every child. The converted line is followed by an opening brace
' unless a subclass overrides ShouldHaveBraceAfterLine.
Imports StringBuilderExtensions

Public MustInherit Class AggregateLogicalLine
    Inherits LogicalLine

    Protected Sub New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overridable Function ExitLineType() As System.Type
        Return Nothing
    End Function
    ''' <summary>
    ''' Interface member lines hold no identifiers of their own; every other block does unless a
    ''' subclass overrides this.
    ''' </summary>
    Public Overridable Function ShouldContainIdentifiers() As Boolean
        If IsInterfaceMemberLine Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Here identifier and includeProtected are ignored, and the term is looked up only in this
    ''' block's own identifier index.
    ''' </summary>
    Default Public Overridable ReadOnly Property ResolveTerm(ByVal term As Term, _
            Optional ByVal identifier As String = "", _
            Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            Return Identifiers.ResolveTerm(term)
        End Get
    End Property

    Private m_LogicalLines As LogicalLineCollection
    Private m_IsClosed As Boolean

    Public NotOverridable Overrides ReadOnly Property AllTokensOfType(ByVal type As System.Type) As TokenCollection
        Get
            ' The line's own tokens come first, then each child's tokens in order; children that
            ' are blocks recurse into their nested lines.
            Dim tokens As TokenCollection = MyBase.AllTokensOfType(type)

            For Each ll As LogicalLine In LogicalLines.Contents()
                For Each t As Token In ll.AllTokensOfType(type).Contents
                    tokens.Add(t)
                Next
            Next

            Return tokens
        End Get
    End Property


    Public NotOverridable Overrides ReadOnly Property AllLogicalLines() As LogicalLineCollection
        Get
            ' Gives this line's own result followed by each child's whole subtree, in depth-first
            ' order.
            Dim collection As New LogicalLineCollection
            collection.Add(MyBase.AllLogicalLines)
            For Each ll As LogicalLine In LogicalLines.Contents
                collection.Add(ll.AllLogicalLines)
            Next
            Return collection
        End Get
    End Property

    Private m_Identifiers As IdentifierIndexedCollection

    Public ReadOnly Property Identifiers() As IdentifierIndexedCollection
        Get
            ' Created on first access, so callers never receive Nothing.
            If m_Identifiers Is Nothing Then
                m_Identifiers = New IdentifierIndexedCollection()
            End If
            Return m_Identifiers
        End Get
    End Property

    Public Overrides Function IsAggregateLogicalLine() As Boolean
        Return True
    End Function

    Public Property LogicalLines() As LogicalLineCollection
        Get
            ' Same lazy pattern; setting Nothing makes the next read start over with an empty
            ' collection.
            If m_LogicalLines Is Nothing Then
                m_LogicalLines = New LogicalLineCollection()
            End If
            Return m_LogicalLines
        End Get
        Set(ByVal value As LogicalLineCollection)
            m_LogicalLines = value
        End Set

    End Property

    ''' <summary>
    ''' Set by AggregateClosureLine when a closing line is matched to this block; closed blocks are
    ''' skipped by later closing lines.
    ''' </summary>
    Public Property IsClosed() As Boolean
        Get
            Return m_IsClosed
        End Get
        Set(ByVal value As Boolean)
            m_IsClosed = value
        End Set
    End Property

    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overridable Function IsExitableLine() As Boolean
        Return False
    End Function
End Class
