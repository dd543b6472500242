' Keyword token for Class. It is written as the lower-case class keyword, which both target
' languages share, and it marks the lines that ClassLine.Match accepts.
Option Strict On
Public NotInheritable Class ClassToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsClassToken() As Boolean
        Return True
    End Function

#Region "literal"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Class"
        End Get
    End Property
#End Region

#Region "Conversion to target language"


    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "class"
    End Function
#End Region

End Class
