''' <summary>
''' Closes a With block.
''' </summary>
Public NotInheritable Class EndWithLine
    Inherits AggregateClosureLine

    ''' <summary>
    ''' The parameterless constructor leaves all setup to AggregateClosureLine.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Passes the scanned UndefinedLine unchanged to the base constructor.
    ''' </summary>
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    '-------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
            ' Pairs this closure with WithLine, even though the closure itself is never written
            ' out.
            Return GetType(WithLine)
        End Get
    End Property
    '-------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            ' Never converted, so End With produces no output line.
            Return False
        End Get
    End Property
    '-------------------------------------------------------------------------------
End Class
