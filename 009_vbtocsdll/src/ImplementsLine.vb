Public NotInheritable Class ImplementsLine

    'Implements classname.(InterfaceName, Interfacename,...)

    Inherits NonAggregateLogicalLine

    Sub New()

        MyBase.New()

    End Sub

    Public Sub New(ByVal ul As UndefinedLine)

        MyBase.New(ul)

    End Sub

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get

            If u.LogicalTokenCount < 1 Then Return False

            If u.FirstLogicalToken.IsImplementsToken Then

                Return True

            End If

        End Get
    End Property

    Protected Overrides Function Parse() As Boolean

        Dim t As Token

        ' With no parent the line is not parsed, and Parse returns False.
        If IsNothing(Parent) Then Exit Function

        ' Interfaces are recorded only on an enclosing class line. Otherwise Parse returns False.
        If Parent.IsClassLine Then

            t = LastLogicalToken

            If IsNothing(t) Then Return False

            ' Interface names run from the second token to the last, leaving out the Implements
            ' keyword. Each Implements line of the class adds its names to the list.
            If IsNothing(CType(Parent, ClassLine).Interfaces) Then CType(Parent, ClassLine).Interfaces = New InterfaceNameTokenCollection
            CType(Parent, ClassLine).Interfaces.Add(New InterfaceNameTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, t.LogicalLineIndex))

            Return True

        End If

    End Function

    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            ' The interfaces are kept on the ClassLine, so this line writes nothing itself.
            Return False
        End Get
    End Property

End Class
