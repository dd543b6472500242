''' <summary>
''' Identifier token that names an aggregate declaration; it takes its type, its structure flag and
''' its Shared flag from the logical line that declares it and stores none of its own. The Type
''' getter reads through a NamedAggregrateLogicalLine and the setter discards assignments.
''' ResolveTerm forwards term lookups to that type, but refuses to resolve through a type name whose
''' definition is this same token.
''' </summary>
Public MustInherit Class AggregateNameToken
    Inherits DefiningIdentifierToken

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public NotOverridable Overrides Function IsAggregateNameToken() As Boolean
        Return True
    End Function

    Public NotOverridable Overrides Property Type() As IIdentifierDefinition
        Get
            If LogicalLine.IsNamedAggregateLogicalLine Then
                With DirectCast(LogicalLine, NamedAggregrateLogicalLine)
                    Return .Type
                End With
            End If
            ' Lines that are not named aggregate lines have no type.
            Return Nothing
        End Get
        Set(ByVal value As IIdentifierDefinition)
            ' Do nothing.
        End Set
    End Property

    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Default Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            If Type IsNot Nothing Then
                With Type
                    ' DirectCast throws when .Type is not a TypeNameToken, and a Nothing .Type
                    ' makes .Definition throw; both are swallowed, so only a true self-reference
                    ' stops resolution here.
                    Try
                        If DirectCast(.Type, TypeNameToken).Definition Is Me Then Return False    ' we don't want a recursive scenario here
                    Catch
                    End Try
                    If Not .Type Is Nothing Then
                        Return .Type(term, identifier)
                    ElseIf Type(term, identifier) Then
                        Return True
                    End If
                End With
            End If
        End Get
    End Property

    Public Overrides Function IsStruct() As Boolean
        Return LogicalLine.IsStructureLine
    End Function

    Public Overrides Function IsShared() As Boolean
        With LogicalLine
            If .IsNamedAggregateLogicalLine() Then
                With DirectCast(LogicalLine, NamedAggregrateLogicalLine)
                    Return .Modifiers.IsShared
                End With
            End If
            Return False
        End With
    End Function

End Class
