''' <summary>
''' Token for the underscore that continues a VB statement onto the next physical line.
''' </summary>
Public NotInheritable Class LineContinuationToken
    Inherits SpecialCharacterToken

#Region "    Constructors           "

    ''' <summary>Constructor</summary>
    ''' <remarks>There must be no overriding constructor for tokens created by inheritance, so to define a token
    ''' at parse time, it is necessary to know the keyword in advance, because the compiler will call the one
    ''' and only constructor, which takes no arguments</remarks>
    Public Sub New()
        MyBase.New()
    End Sub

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
            ' LineSplitter detects continuations on raw text: only an underscore at the end of a
            ' trimmed, non-empty, non-comment line joins the next line.
            Return "_"
        End Get
    End Property
    Public Overrides Function IsLineContinuationToken() As Boolean
        Return True
    End Function

#End Region
End Class
