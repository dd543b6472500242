''' <summary>
''' External type for a Visual Basic module found in a compiled library.
''' </summary>
Public NotInheritable Class ExternalModule
    Inherits ExternalType

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal t As System.Type)
        MyBase.New(t)
    End Sub

    Public Overrides Function IsExternalModule() As Boolean
        Return True
    End Function

    Default Public ReadOnly Property [Match](ByVal token As IdentifierToken) As ExternalType
        Get
            ' See if nested in same namespace
            If token.Terms.Length = 1 Then
                ' The type is looked up in the module's assembly under the module's namespace,
                ' ignoring case. A name that is not found gives Nothing instead of throwing.
                Dim t As System.Type = m_Type.Assembly.GetType(Left(m_Type.FullName, m_Type.FullName.Length - m_Type.Name.Length) & token.Value, False, True)
                If IsNothing(t) Then Return Nothing
                Return ExternalType.InstanceFor(t)
            End If
            ' Give up if Namespace name is specified
            Return Nothing
        End Get
    End Property

    Public Shared ReadOnly Property IsModule(ByVal t As System.Type) As Boolean
        Get
            Try
                ' A module must be a sealed class, and each of its custom attributes is compared
                ' with the standard module attribute name.
                If Not t.IsSealed OrElse Not t.IsClass Then Return False
                Dim attributes() As Object = t.GetCustomAttributes(False)
                If attributes.Length = 0 Then Return False
                For Each attribute As Object In attributes
                    If attribute.ToString = "Microsoft.VisualBasic.CompilerServices.StandardModuleAttribute" Then Return True
                Next
                Return False
            Catch ex As System.ExecutionEngineException
                Return False
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
End Class
