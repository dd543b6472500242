' Name token of a named block declaration. Its Type comes from the enclosing named aggregate line,
' and ResolveTerm, IsStruct and IsShared answer by consulting that line or its type definition.
Option Explicit On
Option Strict On
Public MustInherit Class AggregateNameToken
    Inherits DefiningIdentifierToken
    Protected Sub New()
    End Sub
    Protected Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    Public NotOverridable Overrides Function IsAggregateNameToken() As Boolean
        Return True
    End Function
    Public NotOverridable Overrides Property Type() As IIdentifierDefinition
        Get
            ' Any line other than a named aggregate line yields Nothing, and assignments to Type
            ' are ignored.
            If LogicalLine.IsNamedAggregateLogicalLine Then
                Return CType(LogicalLine(), NamedAggregrateLogicalLine).Type
            End If
            Return Nothing
        End Get
        Set(ByVal Value As IIdentifierDefinition)
        End Set
    End Property
    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub
    Default Public Overloads Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            If Not Type Is Nothing Then
                With Type
                    Try
                        ' Resolution stops with False when the type's name token is defined by
                        ' this very token. A failed cast or missing type is swallowed and
                        ' resolution goes on.
                        If CType(.Type, TypeNameToken).Definition Is Me Then Return False
                    Catch
                    End Try
                    ' With a type available, the lookup runs through its default member without
                    ' protected members; otherwise the definition is asked directly. Every
                    ' remaining path returns False.
                    If Not .Type Is Nothing Then
                        Return .Type(term, identifier, False)
                    Else
                        If .ResolveTerm(term, identifier, False) Then Return True
                    End If
                End With
            End If
        End Get
    End Property
    Public Overrides Function IsStruct() As Boolean
        Return LogicalLine.IsStructureLine
    End Function
    Public Overrides Function IsShared() As Boolean
        Dim ll As LogicalLine = LogicalLine
        ' Returns the default False for any line that is not a named aggregate line.
        If ll.IsNamedAggregateLogicalLine Then Return CType(ll, NamedAggregrateLogicalLine).Modifiers.IsShared
    End Function
End Class
