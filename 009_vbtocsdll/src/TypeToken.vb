''' <summary>
''' Name token that defines a type on its type-declaration line. Terms resolve against that line's
''' identifiers, and default-property queries read the line's DefaultProperty, answering Nothing or
''' False when there is none or the line is not a TypeLine.
''' </summary>
Public Class TypeToken
    Inherits AggregateNameToken

#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub
#End Region

    Public Overrides Function IsTypeToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsTypeDefinition() As Boolean
        Return True
    End Function

    Default Public Overrides ReadOnly Property ResolveTerm( _
    ByVal term As Term, _
    Optional ByVal identifier As String = "", _
    Optional ByVal includeProtected As Boolean = False _
    ) As Boolean
        Get

            If LogicalLine.IsTypeLine Then
                Dim t As TypeLine = LogicalLine
                ' Only term is passed on; identifier and includeProtected are not used here.
                Return t.Identifiers.ResolveTerm(term)
            End If
            Return False

        End Get
    End Property

    Public Overrides Function DefaultPropertyType() As IIdentifierDefinition

        Try
            ' Assigning to a TypeLine throws when the logical line is another kind, and the Catch
            ' turns that into Nothing.
            Dim t As TypeLine = LogicalLine
            If t.DefaultProperty Is Nothing Then Return Nothing
            Return t.DefaultProperty.Type
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    Public Overrides Function IsTypeWithDefaultProperty() As Boolean

        Try
            Dim t As TypeLine = LogicalLine
            If t.DefaultProperty Is Nothing Then Return False
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

End Class
