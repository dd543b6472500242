''' <summary>
''' Represents an Interface declaration line and holds the super-interface list that InheritsLine
''' fills in while parsing. The base NamedAggregrateLogicalLine is steered through
''' IdentifyingTokenType and two factory overrides, so it builds interface-specific modifier and
''' name tokens. ResolveSuperInterfaces resolves each reference in that list, so it has effect only
''' after the list is set. ToTargetLanguage emits the modifiers, the interface keyword, the name and
''' an optional colon-separated base list.
''' </summary>
Public Class InterfaceLine
Inherits NamedAggregrateLogicalLine
    Private m_SuperInterfaces As InterfaceNameTokenCollection
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Property SuperInterfaces() As InterfaceNameTokenCollection
        Get
            Return m_SuperInterfaces
        End Get
        Set(ByVal Value As InterfaceNameTokenCollection)
            m_SuperInterfaces = Value
        End Set
    End Property

    Public Overrides Function IsInterfaceLine() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Does nothing while SuperInterfaces is still unset.
    ''' </summary>
    Public Sub ResolveSuperInterfaces()
        Dim superInterfaceir As InterfaceReferenceToken
        If Not IsNothing(SuperInterfaces) Then
            For Each superInterfaceir In SuperInterfaces.Contents
                superInterfaceir.ResolveIdentifier(True)
            Next
        End If
    End Sub

    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(InterfaceToken)
        End Get
    End Property
    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New InterfaceModifierTokenCollection(tokens, startIndex, endIndex)
    End Function
    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New InterfaceNameToken(t)
    End Function
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False
            ' Matches when Interface appears anywhere among the line's tokens, not only first, so
            ' modifiers such as Public may come before it.
            If u.Tokens.AnyTokenIs(GetType(InterfaceToken)) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property


    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim modifierText As String = Modifiers.ToTargetLanguage
        Dim leadingTrivia As String = ""
        Dim body As String
        If modifierText.Length > 0 Then
            leadingTrivia = modifierText & " "
        End If
        ' For example, modifier text "public", name IShape and super-interfaces IA and IB give
        ' "public interface IShape : IA, IB".
        body = leadingTrivia & "interface " & Name.ToTargetLanguage
        If Not IsNothing(SuperInterfaces) Then
            body = body & " : " & SuperInterfaces.ToTargetLanguage
        End If

        Return body
    End Function
End Class
