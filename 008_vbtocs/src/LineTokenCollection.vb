''' <summary>
''' Token collection that keeps a back reference to the line that owns it. The reference is set
''' through Line or the protected constructor, and LineAbstract's constructors assign it.
''' </summary>
Public MustInherit Class LineTokenCollection
    Inherits TokenCollection
    Private m_line As LineAbstract
    Protected Sub New()
        MyBase.New()
    End Sub
    Protected Sub New(ByVal line As LineAbstract)
        Me.Line = line
    End Sub
    Public Property Line() As LineAbstract
        Get
            Return m_line
        End Get
        Set(ByVal Value As LineAbstract)
            m_line = Value
        End Set
    End Property
End Class
