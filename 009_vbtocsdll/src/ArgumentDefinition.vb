' Describes one parameter of a method, built either from source tokens or from a reflected
' ParameterInfo, and renders it as a target-language parameter declaration. Both constructors set
' the Optional, ByVal and ParamArray flags, and ToTargetLanguage combines these flags with the
' attribute, type, array, generic and name parts.
Imports System.Text
Public Class ArgumentDefinition
    Inherits VariableConstantDefinition

    Private m_IsOptional As Boolean
    Private m_IsByVal As Boolean
    Private m_IsParamArray As Boolean

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Starts as a plain ByVal, non-optional parameter and sets a flag for any Optional, ByRef or
    ''' ParamArray token in the range; ByVal tokens need no handling because ByVal is the starting
    ''' state.
    ''' </summary>
    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(line, startIndex, endIndex)
        IsOptional = False
        IsByVal = True
        IsParamArray = False

        For i As Integer = startIndex To endIndex
            With DirectCast(line.Tokens.Contents(i), Token)
                If .IsOptionalToken Then
                    IsOptional = True
                ElseIf .IsByRefToken Then
                    IsByVal = False
                ElseIf .IsParamArrayToken Then
                    IsParamArray = True
                End If
            End With
        Next
    End Sub

    Public Sub New(ByVal pi As Reflection.ParameterInfo)
        MyBase.new(pi)
        IsOptional = pi.IsOptional
        ' Reflection marks ByRef parameters on their type, so ParameterType.IsByRef decides
        ' IsByVal.
        IsByVal = Not pi.ParameterType.IsByRef
        Dim ca() As Object = pi.GetCustomAttributes(True)
        Dim o As Object
        For Each o In ca
            ' A ParamArray parameter is recognised by a custom attribute whose ToString gives the
            ' ParamArrayAttribute type name.
            If o.ToString = "System.ParamArrayAttribute" Then
                IsParamArray = True
                Exit For
            End If
        Next
    End Sub

    Protected NotOverridable Overrides Function CreateNameToken(ByVal t As Token) As VariableConstantNameToken
        Return New ArgumentNameToken(t)
    End Function

    Protected NotOverridable Overrides Function CreateValue(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantInitializerTokenCollection
        Return New ArgumentInitializerTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected NotOverridable Overrides Function CreateValue() As VariableConstantInitializerTokenCollection
        Return New ArgumentInitializerTokenCollection
    End Function

    Protected NotOverridable Overrides ReadOnly Property GetNameIndex() As Integer
        Get
            Dim i As Integer
            ' Finds the first token that is neither Optional nor ByVal/ByRef, where the name is
            ' expected; if every token is such a modifier, the loop runs out and EndIndex + 1 is
            ' returned.
            For i = StartIndex To EndIndex
                With DirectCast(Line.Tokens.Contents(i), Token)
                    If Not .IsOptionalToken AndAlso Not .IsByRefOrByValToken Then Return i
                End With
            Next
            Return i
        End Get
    End Property

    Public Property IsParamArray() As Boolean
        Get
            Return m_IsParamArray
        End Get
        Set(ByVal value As Boolean)
            m_IsParamArray = value
        End Set
    End Property

    Public Property IsOptional() As Boolean
        Get
            Return m_IsOptional
        End Get
        Set(ByVal value As Boolean)
            m_IsOptional = value
        End Set
    End Property

    Public Property IsByVal() As Boolean
        Get
            Return m_IsByVal
        End Get
        Set(ByVal value As Boolean)
            m_IsByVal = value
        End Set
    End Property

    ''' <summary>
    ''' For a ByRef argument x whose type text is int and with TargetByRef of ref, the parts join as
    ''' "ref int x".
    ''' </summary>
    Public NotOverridable Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim returnValue As New StringBuilder
        If Attributes IsNot Nothing Then returnValue.Append(Attributes.ToTargetLanguage)

        If IsParamArray Then
            returnValue.Append(TargetParamArrayKeyword)
            ' A space follows the ParamArray keyword only for a C# target.
            If TargetLanguage = ModMain.TargetLanguageType.CSharp Then returnValue.Append(" ")
        End If
        If Not IsByVal And TargetByRef <> "" Then
            returnValue.Append(TargetByRef & " ")
        End If

        If Type IsNot Nothing Then
            Dim s As String = Type.ToTargetLanguage
            ' Brackets are stripped from the type text, so int[] becomes int; any array suffix is
            ' appended from ArrayDefinition instead.
            s = Replace(s, "[", "")
            s = Replace(s, "]", "")
            returnValue.Append(s)
        Else
            returnValue.Append(TargetObjectClass)
        End If
        If ArrayDefinition IsNot Nothing Then returnValue.Append(ArrayDefinition.ToTargetLanguage)
        ' Generic arguments are appended with the space after "<" removed, so "< int>" becomes
        ' "<int>".
        If GenericTypeValues IsNot Nothing Then returnValue.Append(Replace(GenericTypeValues.ToTargetLanguage, "< ", "<"))
        returnValue.Append(" ")
        returnValue.Append(Name.ToTargetLanguage)
        Return returnValue.ToString
    End Function

    ''' <summary>
    ''' Returns the target text of the default value, or the literal null when the parameter has no
    ''' initializer.
    ''' </summary>
    Public Function DefaultValue() As String
        If Value Is Nothing Then Return "null"
        Return Value.ToTargetLanguage

    End Function

    Public Function IsByRef() As Boolean
        Return Not IsByVal
    End Function
End Class
