''' <summary>
''' Wraps a reflected type that is a VB standard module.
''' </summary>
Public NotInheritable Class ExternalModule
    Inherits ExternalType

    Public Overloads Overrides Function IsExternalModule() _
    As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Only single-term identifiers are looked up, in the module's assembly under the module's
    ''' namespace. The lookup ignores case and returns Nothing instead of throwing when not found.
    ''' </summary>
    Public Shadows ReadOnly Property Match( _
    ByVal token As IdentifierToken) As ExternalType
        Get
            If token.Terms.Length = 1 Then
                Dim t As Type = m_Type.Assembly.GetType(Left(m_Type.FullName, m_Type.FullName.Length - m_Type.Name.Length) & token.Value, False, True)
                If IsNothing(t) Then
                    Return Nothing
                Else
                    Return ExternalType.InstanceFor(t)
                End If
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' A standard module is a sealed class carrying StandardModuleAttribute. Each attribute
    ''' is compared, by its type name. Any failure counts as not a module.
    ''' </summary>
    Public Shared ReadOnly Property IsModule(ByVal t As Type) _
    As Boolean
        Get
            Try
                If (Not t.IsSealed) OrElse (Not t.IsClass) Then _
                Return False
                Dim a() As Object = t.GetCustomAttributes(False)
                If a.Length = 0 Then Return False
                For Each o As Object In a
                    If _
                    o.ToString = _
                    "Microsoft.VisualBasic.CompilerServices" & _
                    ".StandardModuleAttribute" _
                    Then _
                    Return True
                Next
                Return False
            Catch ex As ExecutionEngineException
                Return False
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal t As System.Type)
        MyBase.new(t)
    End Sub

End Class
