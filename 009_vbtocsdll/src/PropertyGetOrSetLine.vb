Option Strict Off
Option Explicit On
''' <summary>
''' Common base of the Get and Set accessor lines. It holds only the modifiers written before the
''' Get or Set keyword, which stay Nothing when the keyword comes first.
''' </summary>
Public MustInherit Class PropertyGetOrSetLine
	Inherits AggregateLogicalLine
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' begin property group data  this group member can be moved into PropertyGetLine & PropertySetLine
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Protected m_Modifiers As ModifierTokenCollection

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)

        ' base line does most of the work
        '###############################################################################
        MyBase.New(ul)

    End Sub

    Public Overrides Property Modifiers() As ModifierTokenCollection
        Get
            Return m_Modifiers
        End Get
        Set(ByVal Value As ModifierTokenCollection)
            m_Modifiers = Value
        End Set
    End Property

	' end property group Modifiers
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

End Class
