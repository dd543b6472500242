' Abstract base for problems found during conversion, each tied to the logical line it concerns.
' The line is set by the protected constructor or later through the LogicalLine property, and it
' may stay Nothing.
Option Strict Off
Option Explicit On 
Public MustInherit Class ConversionProblem
    Inherits VBConverterObject

#Region " New mthods "

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New( _
        ByVal line As LogicalLine _
        )
        MyClass.New()

        LogicalLine = line
    End Sub

#End Region

#Region " Class properties "

    Private m_LogicalLine As LogicalLine
    Public Property LogicalLine() As LogicalLine
        Get
            Return m_LogicalLine
        End Get
        Set(ByVal Value As LogicalLine)
            m_LogicalLine = Value
        End Set
    End Property

#End Region

End Class
