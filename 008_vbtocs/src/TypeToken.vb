' Token for a type name that is also a type definition; its lookups go through the logical line
' the token sits on. ResolveTerm gives a result only when that line is a TypeLine, and it checks
' IsTypeLine before casting. DefaultPropertyType and IsTypeWithDefaultProperty instead attempt the
' cast to TypeLine directly and treat any exception as meaning there is no default property.
Option Strict On
Option Explicit On

Public Class TypeToken
    Inherits AggregateNameToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)

        MyBase.New(t)

    End Sub



    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
            ByVal logicalLineIndex As Integer, ByVal value As String, _
            ByVal inAttribute As Boolean)

        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)

    End Sub


    Public Overrides Function IsTypeToken() As Boolean

        Return True

    End Function


    Public Overrides Function IsTypeDefinition() As Boolean

        Return True

    End Function


    Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            If LogicalLine.IsTypeLine Then
                Dim tl As TypeLine = CType(LogicalLine, TypeLine)
                ' The identifier argument is not passed on; the lookup always uses an empty
                ' identifier.
                Return tl.Identifiers(term, "")
            Else
                Return False
            End If
        End Get
    End Property


    Public Overrides Function DefaultPropertyType() As IIdentifierDefinition

        Try
            Dim tl As TypeLine = CType(LogicalLine, TypeLine)
            If tl.DefaultProperty Is Nothing Then
                Return Nothing
            Else
                ' Returns the type of the default property, not the property itself.
                Return tl.DefaultProperty.Type
            End If
        Catch ex As Exception
            Return Nothing
        End Try

    End Function


    Public Overrides Function IsTypeWithDefaultProperty() As Boolean
        Try
            Dim tl As TypeLine = CType(LogicalLine, TypeLine)
            If tl.DefaultProperty Is Nothing Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
