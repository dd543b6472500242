' Abstract base for "Option ..." lines. Parse keeps the third token, the setting word such as "On"
' in "Option Strict On", as Value, and ShouldConvertToTargetLanguage reports False for every
' option line.
Option Explicit On 

Public MustInherit Class OptionLine
    Inherits NonAggregateLogicalLine

    '-------- reserved constructors --------------------------------------------
    Protected Sub New()
    End Sub

    '-------- UndefinedLine copy constructor -----------------------------------
    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    '-------- components -------------------------------------------------------
    Private m_value As Token
    Public Property Value() As Token
        Get
            Return m_value
        End Get
        Set(ByVal Value As Token)
            m_value = Value
        End Set
    End Property

    '--------- parsing methods -------------------------------------------------
    Protected Overrides Function Parse() As Boolean
        ' This reads the third token without checking the count, so it relies on the line having
        ' been matched with enough tokens.
        Value = ThirdLogicalToken
        Return True
    End Function
   '-------- ShouldConvertToTargetLanguage ------------------------------------
    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            ' This is fixed at False and does not depend on the option or its setting.
            Return False
        End Get
    End Property

End Class
