''' <summary>
''' Token for the colon that separates several statements on one physical line.
''' </summary>
Public NotInheritable Class LineSplitToken
    Inherits SpecialCharacterToken

#Region "    Constructors           "

    ''' <summary>Constructor</summary>
    ''' <remarks>There must be no overriding constructor for tokens created by inheritance, so to define a token
    ''' at parse time, it is necessary to know the keyword in advance, because the compiler will call the one
    ''' and only constructor, which takes no arguments</remarks>
    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "    Properties             "

    Public Overrides Function IsLineSplitToken() As Boolean
        Return True
    End Function

#End Region

#Region "    Constructors           "

    ''' <summary>Constructor</summary>
    ''' <remarks>There must be no overriding constructor for tokens created by inheritance, so to define a token
    ''' at parse time, it is necessary to know the keyword in advance, because the compiler will call the one
    ''' and only constructor, which takes no arguments</remarks>
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub

#End Region

#Region "    Core                   "

    Public Overrides ReadOnly Property Keyword() As String
        Get
            ' The colon is the VB statement separator. Where a joined line is actually split is
            ' decided by the LineSplitter subclasses.
            Return ":"
        End Get
    End Property

#End Region
End Class
