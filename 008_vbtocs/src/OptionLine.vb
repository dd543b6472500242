''' <summary>
''' Base class for option lines. Parse stores the third logical token in Value and reports success
''' without any further checks. ShouldConvertToTargetLanguage returns False for every option line
''' derived from this class.
''' </summary>
Public MustInherit Class OptionLine
    Inherits NonAggregateLogicalLine

#Region "New"

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

#End Region

#Region "OptionLine"

    Private m_value As Token

    Public Property Value() As Token
        Get
            Return m_value
        End Get
        Set(ByVal value As Token)
            m_value = value
        End Set
    End Property

    Protected Overrides Function Parse() As Boolean
        Value = ThirdLogicalToken
        Return True
    End Function

    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

End Class
