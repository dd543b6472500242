Option Strict Off
Option Explicit On 

Public NotInheritable Class AttributeStartToken
    Inherits vbtocs.SpecialCharacterToken
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Overrides the base test so that only this token type reports itself as the start of an
    ''' attribute.
    ''' </summary>
    Public Overrides Function IsAttributeStartToken() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Hands the logical line's token collection, this token's index in it and the in-attribute
    ''' flag straight to the base constructor.
    ''' </summary>
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub


    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "< <"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The qualifier argument is ignored, so C# output always gets an opening bracket and any
        ' other target gets the annotation comment opener.
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.CSharp Then
            Return "["
        Else
            Return "/** @"
        End If


    End Function
    ''' <summary>
    ''' Value always reads &lt; regardless of what is assigned, and it differs from Keyword.
    ''' </summary>
    Public Overrides Property Value() As String
        Get
            Return "<"
        End Get
        Set(ByVal Value As String)

        End Set
    End Property


End Class
