''' <summary>
''' Token collection that also records the line owning it. LineAbstract's constructors set Line to
''' themselves, giving each collection a route back to its line.
''' </summary>
Public MustInherit Class LineTokenCollection
    Inherits TokenCollection

#Region "    Member Variables       "

    Private m_line As LineAbstract
#End Region
#Region "    Constructors           "

    Protected Sub New()
        MyBase.new()
    End Sub

    Protected Sub New(ByVal line As LineAbstract)
        MyBase.new()
        Me.Line = line
    End Sub

#End Region
#Region "Properties"

    Public Property Line() As LineAbstract
        Get
            Return m_line
        End Get
        Set(ByVal value As LineAbstract)
            m_line = value
        End Set
    End Property

#End Region
End Class
