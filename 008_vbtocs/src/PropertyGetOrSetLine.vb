' Base for property accessor lines. It holds the modifier collection that the Get or Set lines
' fill while parsing, and Modifiers returns that collection in place of the base property.
Option Strict On
Option Explicit On


Public MustInherit Class PropertyGetOrSetLine
    Inherits AggregateLogicalLine

    Protected m_Modifiers As ModifierTokenCollection

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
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

End Class
