''' <summary>
''' Closes a property Set block. ClosesLine names PropertySetLine as the line type it pairs with,
''' and the closing text comes from the base classes because no ToTargetLanguage is overridden here.
''' </summary>
Public NotInheritable Class EndSetLine
    Inherits EndRoutineLine

    '-------------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()
    End Sub
    '-------------------------------------------------------------------------------
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    '-------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
            Return GetType(PropertySetLine)
        End Get
    End Property
    '-------------------------------------------------------------------------------
End Class
