' Value token whose kind is not yet known. ClassifyToken passes it to TokenClassifier to obtain a
' specific token, and IsUndefinedToken lets other code detect tokens that are still unclassified.
Option Strict On
Option Explicit On

Public NotInheritable Class UndefinedToken
    Inherits ValueToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsUndefinedToken() As Boolean

        Return True

    End Function


    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
            ByVal logicalLineIndex As Integer, ByVal value As String, _
            ByVal isInAttribute As Boolean)

        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)

    End Sub


    Public ReadOnly Property ClassifyToken() As Token
        Get
            Return TokenClassifier.Classify(Me)


        End Get
    End Property
End Class
