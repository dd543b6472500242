'''NAMESPACE vbtocs

Option Explicit On 
''' <summary>
''' No overview: this line has no number.
''' </summary>
Public NotInheritable Class SameNamedMethods
    Inherits VBConverterObjectCollection
    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub New(ByVal methodName As String)
        Me.new()
        ' Me.new() runs the parameterless constructor first, so the base collection is set up
        ' before the name is stored.
        Me.MethodName = methodName
    End Sub

    '''constructor SameNamedMethods() ' Results in calling MyBase.New()
    '''property MethodName {string}
    Private m_MethodName As String
    Public Property MethodName() As String
        Get
            Return m_MethodName
        End Get
        Set(ByVal Value As String)
            m_MethodName = Value
        End Set
    End Property
    '''function BestMatchForArguments(ArgumentCollection) As IIdentifierDef
    Public Function BestMatchForArguments(ByVal arguments As ArgumentCollection) As IIdentifierDefinition
        ' bestMatch starts as Nothing, so the result is Nothing when the collection is empty or no
        ' definition scores above zero.
        Dim bestMatch As IIdentifierDefinition = Nothing
        ' Because bestScore starts at 0 and the test is a strict >, only positive scores can win
        ' and the first of any tied entries is kept. For example, scores 0, 3 and 3 return the
        ' second entry.
        Dim bestScore As Integer = 0
        Dim score As Integer = -1
        Dim mi As IIdentifierDefinition
        For Each mi In Contents
            score = ModMain.ScoreDefinition(mi, arguments)
            If score > bestScore Then
                bestScore = score
                bestMatch = mi
            End If
        Next mi
        Return bestMatch
    End Function

End Class
'''END NAMESPACE
