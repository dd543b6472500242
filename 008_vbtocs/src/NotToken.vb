Imports System

Public NotInheritable Class NotToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsNotToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            ' This is the source spelling, while the emitted form below is a symbol rather than a
            ' lower-cased word.
            Return "Not"
        End Get
    End Property

    ''' <summary>
    ''' "Not x" is emitted as "!" followed by x.
    ''' </summary>
    Public Overrides Function ToTargetLanguage( _
    Optional ByVal qualifier As String = "") As String
        ' Only the operator symbol is returned. The operand is not read here, and the qualifier
        ' argument is ignored.
        Return "!"
    End Function

End Class
