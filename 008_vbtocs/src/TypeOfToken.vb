Option Strict On
Option Explicit On


Public NotInheritable Class TypeOfToken
    Inherits KeywordToken

    ''' <summary>
    ''' Overrides the base check so that code holding a KeywordToken can recognise a TypeOf token
    ''' without casting it.
    ''' </summary>
    Public Overrides Function IsTypeOfToken() As Boolean

        Return True

    End Function


    Public Overrides ReadOnly Property Keyword() As String
        Get
            ' Gives the keyword in its Visual Basic spelling.
            Return "TypeOf"
        End Get
    End Property

    ''' <summary>
    ''' Emits nothing; TypeOfStatement writes the whole type test.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Return ""

    End Function
End Class
