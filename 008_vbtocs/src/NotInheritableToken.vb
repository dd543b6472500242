' Modifier token for NotInheritable. Its output keyword is not fixed here: ToTargetLanguage asks
' ModCSharp.TargetNotInheritableKeyword, so the target spelling is decided by that module.
Imports System

Public NotInheritable Class NotInheritableToken
    Inherits ModifierToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsNotInheritableToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "NotInheritable"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ModCSharp.TargetNotInheritableKeyword()
    End Function

End Class
