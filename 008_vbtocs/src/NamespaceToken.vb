Imports System

Public NotInheritable Class NamespaceToken
    Inherits KeywordToken

    Public Sub New()
        ' Only the parameterless base constructor is called; this class keeps no state of its own.
        MyBase.new()
    End Sub

    Public Overrides Function IsNamespaceToken() As Boolean
        ' Returning True here marks this token as the namespace keyword.
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            ' This is the source spelling; ToTargetLanguage below returns the same word in lower
            ' case and ignores its qualifier.
            Return "Namespace"
        End Get
    End Property

    ''' <summary>
    ''' Emits the lower-case C# keyword.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "namespace"
    End Function

End Class
