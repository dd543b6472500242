Imports System

Public NotInheritable Class NewToken
    Inherits KeywordToken

    Public Sub New()
        ' Only the parameterless base constructor is called; no fields are set here.
        MyBase.new()
    End Sub

    Public Overrides Function IsNewToken() As Boolean
        ' Returning True here marks this token as the New keyword.
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            ' This is the capitalised source spelling; the emitted form below differs from it only
            ' in case.
            Return "New"
        End Get
    End Property

    ''' <summary>
    ''' Emits the lower-case C# keyword.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "new"
    End Function

End Class
