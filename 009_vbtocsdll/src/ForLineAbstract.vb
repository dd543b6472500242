''' <summary>
''' Holds the loop control variable shared by For-style lines, as either a plain reference or an
''' inline definition, and names ExitForLine as the line type that leaves such a loop.
''' </summary>
Public MustInherit Class ForLineAbstract
    Inherits AggregateLogicalLine


    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    ''' <summary>
    ''' ForLine.Parse sets exactly one of these two and clears the other to Nothing.
    ''' </summary>
    Private m_LoopControlVariable As IdentifierReferenceToken
    Private m_LoopControlVariableDef As VariableDefinition
    Public Property LoopControlVariableDef() As VariableDefinition
        Set(ByVal Value As VariableDefinition)
            m_LoopControlVariableDef = Value
        End Set
        Get
            Return m_LoopControlVariableDef
        End Get
    End Property
    Public Property LoopControlVariable() As IdentifierReferenceToken
        Set(ByVal Value As IdentifierReferenceToken)
            m_LoopControlVariable = Value
        End Set
        Get
            Return m_LoopControlVariable
        End Get
    End Property

    Public Overrides Function ExitLineType() As System.Type
        Return GetType(ExitForLine)
    End Function
End Class
