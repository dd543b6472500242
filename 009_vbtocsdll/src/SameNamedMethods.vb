''' <summary>
''' Holds definitions that share a name and picks the one whose parameters best fit a set of calling
''' arguments, scoring each with ModMain.ScoreDefinition.
''' </summary>
Public NotInheritable Class SameNamedMethods
    Inherits VBConverterObjectCollection

    Private m_MethodName As String

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal methodName As String)
        Me.New()
        Me.MethodName = methodName
    End Sub

    Public Property MethodName() As String
        Get
            Return m_MethodName
        End Get
        Set(ByVal Value As String)
            m_MethodName = Value
        End Set
    End Property

    Public Function BestMatchForArguments(ByVal a As ArgumentCollection) As IIdentifierDefinition
        Dim bestMatch As IIdentifierDefinition = Nothing
        Dim iHighScore As Integer = 0
        Dim iCurrentScore As Integer = -1
        Dim p As IIdentifierDefinition
        For Each p In Contents
            iCurrentScore = ModMain.ScoreDefinition(p, a)
            ' The high score starts at 0, so only a strictly positive score is chosen, and ties
            ' keep the earlier entry; scores 0, 3, 3 pick the second entry, and all zeros give
            ' Nothing.
            If iCurrentScore > iHighScore Then
                iHighScore = iCurrentScore
                bestMatch = p 'new best match
            End If
        Next
        Return bestMatch
    End Function
End Class
