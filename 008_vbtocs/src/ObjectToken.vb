Imports System

''' <summary>
''' Keyword token identified through IsObjectToken.
''' </summary>
Public NotInheritable Class ObjectToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.new()
    End Sub

    ''' <summary>
    ''' There is no ToTargetLanguage override, so output comes from the inherited implementation.
    ''' </summary>
    Public Overrides Function IsObjectToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            ' Unlike the sibling keyword tokens, this string is two words separated by a space.
            Return "Object Object"
        End Get
    End Property

End Class
