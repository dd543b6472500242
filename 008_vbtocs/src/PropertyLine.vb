' Represents a property declaration header and renders it as a target-language property or indexer
' opening. Match picks this class when any token on the undefined line is a Property keyword, and
' CreateNameToken turns the name into a PropertyNameToken. ToTargetLanguage writes the modifiers,
' the return type, and then either the name or a this[...] indexer. Abstract and interface members
' get their accessor list inline, while concrete ones end with an opening brace for the accessor
' lines that follow. ShouldConvertToTargetLanguage tells accessor lines such as PropertySetLine
' whether to emit property accessors or separate setter methods.
Option Strict On
Option Explicit On

Imports System.Text


Public Class PropertyLine
    Inherits RoutineLineAbstract

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(PropertyToken)
        End Get
    End Property

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New PropertyNameToken(t)
    End Function

    Public Overrides Function IsPropertyLine() As Boolean
        Return True
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False

            If u.Tokens.AnyTokenIs(GetType(PropertyToken)) Then Return True

            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            ' Returns True when the property can become a native property or indexer: a default
            ' property, one with no parameters, or an interface member. A parameterized
            ' non-default property returns False, and its Set line then renders a setter method
            ' instead.
            If Me.IsDefault() Then Return True

            If Arguments.ContentsCount = 0 Then Return True

            If Me.IsInterfaceMemberLine Then Return True

            Return False
        End Get
    End Property

    Public Function IsDefault() As Boolean
        ' Treats the property as the indexer when it has the Default modifier. It also does so
        ' when it has an Implements clause and is named Item in any letter case, e.g. 'Property
        ' item(i) Implements IList.Item'.
        If Me.Modifiers.IsDefault Then Return True
        If Me.Implements.ContentsCount > 0 AndAlso Name.Value.ToUpper = "ITEM" Then Return True

        Return False
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If TargetLanguage = TargetLanguageType.JSharp Then Return "/** @property */"

        ' These calls adjust the modifiers, so they must run before Modifiers.ToTargetLanguage
        ' renders them below. The last one adds public when no visibility keyword was written.
        ForceSharedIfInModule()
        ForceShadowsIfImplementingMethodRenamed()
        Modifiers.ForcePublicIfNoVisibilitySpecified()

        Dim modifierList As String
        Dim argList As String

        Dim returnString As New StringBuilder
        returnString.Append(StaticVariablesToTargetLanguage)
        returnString.Append(TypeAttributesToTargetLanguage)

        modifierList = Modifiers.ToTargetLanguage
        argList = ""
        ' A Nothing modifier string is normalised to empty, and a non-empty one is followed by a
        ' space.
        If IsNothing(modifierList) Then
            modifierList = ""
        ElseIf modifierList.Length > 0 Then
            returnString.Append(modifierList & " ")
        End If
        ' The type, generic suffix and array suffix are written back to back, then a space before
        ' the name.
        If Not IsNothing(Type) Then
            returnString.Append(Type.ToTargetLanguage)
            If Not ReturnGenericDefinition Is Nothing Then
                returnString.Append(ReturnGenericDefinition.ToTargetLanguage)
            End If
            If Not IsNothing(ArrayDefinition) Then
                returnString.Append(ArrayDefinition.ToTargetLanguage)
            End If
            returnString.Append(" ")
        End If
        ' A default property becomes an indexer, e.g. 'public string this[int index]'. Any other
        ' property uses its converted name.
        If IsDefault() Then
            returnString.Append("this[")
            returnString.Append(Arguments.ToTargetLanguage)
            returnString.Append("]")
        Else
            returnString.Append(NameToTargetLanguage)
        End If

        ' Abstract and interface properties have no accessor bodies, so the accessor list is
        ' written here and the header is complete.
        If Modifiers.IsMustOverride OrElse IsInterfaceMemberLine() Then
            If Me.Modifiers.IsReadOnly Then
                If Not IsNothing(Arguments) Then
                    argList = Me.Arguments.ToTargetLanguage
                End If
                ' A read-only abstract or interface property with parameters is emitted as a
                ' method signature instead. Everything built so far is discarded and rebuilt as
                ' modifiers, type, name and '(args);'. Replace then collapses the double space
                ' that an empty modifier list leaves.
                If argList <> "" Then
                    returnString = New StringBuilder
                    returnString.Append(Me.Modifiers.ToTargetLanguage)
                    returnString.Append(" ")
                    If Not IsNothing(Type) Then
                        returnString.Append(Type.ToTargetLanguage)
                    End If
                    If Not IsNothing(ArrayDefinition) Then
                        returnString.Append(ArrayDefinition.ToTargetLanguage)
                    End If
                    returnString.Append(" ")
                    returnString.Append(NameToTargetLanguage)
                    returnString.Append("(")
                    returnString.Append(argList)
                    returnString.Append(");")
                    returnString.Replace("  ", " ")
                    Return returnString.ToString
                Else
                    ' A read-only property without parameters becomes '{', 'get;' and '}' on
                    ' separate lines after the header.
                    returnString.Append("{")
                    returnString.Append(vbCrLf)
                    returnString.Append("get;")
                End If
            ElseIf Modifiers.IsWriteOnly Then
                returnString.Append(vbCrLf)
                returnString.Append("{")
                returnString.Append(vbCrLf)
                returnString.Append("set;")
            Else
                ' A read-write abstract or interface property lists both get; and set; between the
                ' braces.
                returnString.Append("{")
                returnString.Append(vbCrLf)
                returnString.Append("get;")
                returnString.Append(vbCrLf)
                returnString.Append("set;")
            End If
            returnString.Append(vbCrLf)
            returnString.Append("}")
        Else
            ' A concrete property ends with an opening brace on its own line, and the following
            ' lines supply the accessor bodies.
            returnString.Append(vbCrLf)
            returnString.Append("{")
        End If

        Return returnString.ToString()
    End Function

    Protected Overrides Function ReturnTypeRequired() As Boolean
        Return True
    End Function

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        ' Any parameterized property is flagged, even one converted to an indexer. The property
        ' name is substituted into the problem description.
        If Arguments.ContentsCount > 0 Then
            InsertLineProblem(Me, ProblemTypes.Parameterized_Property, SubstituteLongDescription(ProblemTypes.Parameterized_Property, Name.Value))
        End If

    End Sub
End Class
