Option Strict Off
Option Explicit On
''' <summary>
''' A #Region line, converted to a C# #region directive whose label is wrapped in double quotes.
''' </summary>
Public NotInheritable Class RegionLine
	Inherits AggregateLogicalLine
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' begin property group data
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Private m_RegionString As String

    Public Sub New()

        ' Empty constructor
        '###############################################################################
        MyBase.New()

    End Sub

    Public Sub New(ByVal ul As UndefinedLine)

        ' base line does most of the work
        '###############################################################################
        MyBase.New(ul)

    End Sub
    Public Overrides Function ShouldContainIdentifiers() As Boolean
        ' Don't look for known identifiers in a region line
        '###############################################################################

        Return False
    End Function
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get

            ' is this a RegionLine line?
            '###############################################################################
            If u.LogicalTokenCount < 1 Then
                Return False
            End If
            If u.FirstLogicalToken.IsPoundRegionToken() Then
                Return True
            End If
            Return False

        End Get
    End Property

    Public Property RegionString() As String

        Get

            ' Return the RegionString
            '###############################################################################
            Return m_RegionString

        End Get

        Set(ByVal Value As String)

            m_RegionString = Value

        End Set

    End Property

    Protected Overrides Function Parse() As Boolean

        ' Assume the RegionLine line is well-formed, parse out the
        '   various components.  return True if successful.
        '###############################################################################
        If LogicalTokenCount < 2 Then
            ' A "#Region" with no label token fails to parse.
            Return False
        End If

        ' The second token's Value is used as the label without change.
        RegionString = SecondLogicalToken.Value
        Return True

    End Function

    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get

            ' Is an block line as there must be an End Region
            '###############################################################################
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Chr(34) is the double quote placed around the label.
    ''' </summary>
    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        ' merge the two strings
        '###############################################################################

        Return ("#region " & Chr(34) & RegionString & Chr(34))
    End Function

End Class
