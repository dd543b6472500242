' Represents a #Region directive line and converts it to a #region directive. Match checks the
' first logical token, and Parse keeps the second token's value as the region text. The line holds
' no identifiers and asks for no brace after it.
Option Strict On
Option Explicit On


Public NotInheritable Class RegionLine
    Inherits AggregateLogicalLine

    Private m_RegionString As String

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function ShouldContainIdentifiers() As Boolean
        Return False
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            If u.FirstLogicalToken.IsPoundRegionToken() Then Return True

            Return False
        End Get
    End Property

    Public Property RegionString() As String
        Get
            Return m_RegionString
        End Get
        Set(ByVal Value As String)
            m_RegionString = Value
        End Set
    End Property

    Protected Overloads Overrides Function Parse() As Boolean
        If LogicalTokenCount < 2 Then Return False

        ' The second token's value is kept as is, and ToTargetLanguage writes it between Chr(34)
        ' quote characters. A RegionString of Helpers gives '#region "Helpers"'.
        RegionString = SecondLogicalToken.Value

        Return True
    End Function

    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "#region " & Chr(34) & RegionString & Chr(34)
    End Function
End Class
