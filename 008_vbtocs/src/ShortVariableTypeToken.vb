Option Explicit On 

'''class ShortVariableTypeToken
''' <summary>
''' Type keyword token for VB "Short".
''' </summary>
Public NotInheritable Class ShortVariableTypeToken
    Inherits VBVariableTypeToken
    '''constructor ShortVariableTypeToken()
    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsShortVariableTypeToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Short"
        End Get
    End Property

    ''' <summary>
    ''' VB Short and C# short are both 16-bit signed integers.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "short"
    End Function
End Class
'''end class
