''' <summary>
''' Represents one parameter of a procedure definition, built either from source tokens or from a
''' reflected ParameterInfo, and tracks whether it is Optional, ByVal and ParamArray. The base class
''' drives parsing and calls back into the overrides here to create the name token and the
''' default-value collection, and to find where the name sits after the modifiers. ToTargetLanguage
''' then writes the parameter in target syntax, and DefaultValue supplies its initializer text for
''' callers that fill in omitted arguments.
''' </summary>
Public Class ArgumentDefinition
    Inherits VariableConstantDefinition

    Private m_IsOptional As Boolean
    Private m_IsByVal As Boolean
    Private m_IsParamArray As Boolean

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(line, startIndex, endIndex)
        ' By default a parameter is required, passed by value and not a parameter array; any
        ' matching modifier token in the range flips one of these.
        Me.IsOptional = False
        Me.IsByVal = True
        Me.IsParamArray = False
        Dim x As Integer
        For x = startIndex To endIndex
            Dim t As Token = CType(line.Tokens.Contents.Item(x), Token)

            If t.IsOptionalToken Then
                Me.IsOptional = True
            ElseIf t.IsByRefToken Then
                Me.IsByVal = False
            ElseIf t.IsParamArrayToken Then
                Me.IsParamArray = True

            End If
        Next
    End Sub
    Public Sub New(ByVal pi As System.Reflection.ParameterInfo)
MyBase.new(pi)

' A by-reference parameter shows up in reflection as a ByRef parameter type, and that is what
' IsByVal is derived from.
Me.IsOptional = pi.IsOptional
Me.IsByVal = Not pi.ParameterType.IsByRef

Dim attributes As Object() = pi.GetCustomAttributes(True)
Dim attr As Object
For Each a As Object In attributes
attr = a
' A parameter array is recognized by an attribute whose text is System.ParamArrayAttribute, and
' the first match ends the search.
If attr.ToString = "System.ParamArrayAttribute" Then
	Me.IsParamArray = True
	Exit For
End If
Next
End Sub

    Protected NotOverridable Overrides Function CreateNameToken(ByVal t As Token) As VariableConstantNameToken
        Return New ArgumentNameToken(t)
    End Function

    Protected NotOverridable Overrides Function CreateValue(ByVal tokens As TokenCollection, _
                                              ByVal startIndex As Integer, _
                                              ByVal endIndex As Integer) As VariableConstantInitializerTokenCollection
        Return New ArgumentInitializerTokenCollection(tokens, startIndex, endIndex)
    End Function


    Protected NotOverridable Overrides Function CreateValue() As VariableConstantInitializerTokenCollection
        Return New ArgumentInitializerTokenCollection
    End Function


    ''' <summary>
    ''' The name is the first token that is neither Optional, ByRef/ByVal nor ParamArray. If every token is
    ''' one of those, the loop leaves x at EndIndex + 1, and that value is returned.
    ''' </summary>
    Protected NotOverridable Overrides ReadOnly Property GetNameIndex() As Integer
        Get
            Dim x As Integer
            Dim t As Token

            For x = Me.StartIndex To Me.EndIndex
                t = CType(Me.Line.Tokens.Contents.Item(x), Token)
                If Not t.IsOptionalToken AndAlso Not t.IsByRefOrByValToken AndAlso Not t.IsParamArrayToken Then
                    Return x
                End If
            Next

            Return x
        End Get
    End Property


    Public Property IsParamArray() As Boolean
        Get
            Return m_IsParamArray
        End Get
        Set(ByVal Value As Boolean)
            m_IsParamArray = Value
        End Set
    End Property

    Public Property IsOptional() As Boolean
        Get
            Return m_IsOptional
        End Get
        Set(ByVal Value As Boolean)
            m_IsOptional = Value
        End Set
    End Property

    Public Property IsByVal() As Boolean
        Get
            Return m_IsByVal
        End Get
        Set(ByVal Value As Boolean)
            m_IsByVal = Value
        End Set
    End Property

Public NotOverridable Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

' Pieces are appended in a fixed order: attributes, parameter-array keyword, by-reference keyword,
' type, array suffix, generic arguments, then a space and the name.
Dim argumentString As New System.Text.StringBuilder

If Not Me.Attributes Is Nothing Then
argumentString.Append(Me.Attributes.ToTargetLanguage)
End If
If IsParamArray Then
argumentString.Append(vbtocs.ModCSharp.TargetParamArrayKeyword)
' The separating space is added only for C#; for other targets the keyword text is appended as it
' stands.
If vbtocs.ModCSharp.TargetLanguage = ModMain.TargetLanguageType.CSharp Then argumentString.Append(" ")
End If

' The by-reference keyword is skipped when the target defines it as empty text.
If IsByVal = False And vbtocs.ModCSharp.TargetByRef <> "" Then
argumentString.Append(vbtocs.ModCSharp.TargetByRef & " ")
End If

If Not Type Is Nothing Then
Dim strType As String
strType = Type.ToTargetLanguage
' Square brackets are stripped from the type text; without a type, the target's object class name
' is used instead.
strType = Replace(strType, "[", "")
strType = Replace(strType, "]", "")
argumentString.Append(strType)
Else
argumentString.Append(vbtocs.ModCSharp.TargetObjectClass)
End If

If Not Me.ArrayDefinition Is Nothing Then
argumentString.Append(Me.ArrayDefinition.ToTargetLanguage())
End If

If Not Me.GenericTypeValues Is Nothing Then
' Tightens the start of the generic list, so that '< int>' becomes '<int>'.
argumentString.Append(Replace(Me.GenericTypeValues.ToTargetLanguage, "< ", "<"))
End If

argumentString.Append(" ")
argumentString.Append(Me.Name.ToTargetLanguage)

Return argumentString.ToString
End Function

    Public Function DefaultValue() As String
        ' An argument with no initializer is given the literal null.
        If Me.Value Is Nothing Then Return "null"
        Return Me.Value.ToTargetLanguage
    End Function

    Public Function IsByRef() As Boolean
        Return Not Me.IsByVal
    End Function

End Class
