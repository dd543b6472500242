' Recognizes a VB Property declaration and writes its C# header: a normal property, an indexer, a
' bodiless accessor stub for abstract or interface members, or a method signature. For J# it
' writes only a marker. Match picks the line, and ShouldConvertToTargetLanguage decides whether
' the property can stay a C# property. PropertyGetLine and PropertySetLine read that decision
' through their containing property line to choose between plain get/set accessors and get/Set
' methods. InsertVBCodeProblems reports parameterized properties.
Option Strict Off
Option Explicit On
Public Class PropertyLine
	Inherits RoutineLineAbstract
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' begin property group data
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Sub New()

        ' Empty constructor
        '###############################################################################
        MyBase.New()

    End Sub

    Public Sub New(ByVal ul As UndefinedLine)

        ' base line does most of the work
        '###############################################################################
        MyBase.New(ul)

    End Sub
    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get

            ' The IdentifyingToken is also called the KeyToken
            '###############################################################################
            Return GetType(PropertyToken)
        End Get
    End Property

    ''' <summary>
    ''' Wraps the name in a PropertyNameToken, which answers IsPropertyNameToken with True and
    ''' IsMethodNameToken with False, so later checks can tell property names from method names.
    ''' </summary>
    Protected Overloads Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken

        ' override this method in the derived classes returning the
        ' particular type of NameToken for that class
        ' assume the token is of the correct type
        '###############################################################################
        Return New PropertyNameToken(t)

    End Function

    Public Overrides Function IsPropertyLine() As Boolean

        ' Overrides the empty virtual method in LogicalLine
        '###############################################################################
        Return True

    End Function
    ' end property group components

    ''''''''''''''''''''''''''''''''
    '' end property group data
    ''''''''''''''''''''''''''''''''


#Region " Property Group Methods "
    ''' <summary>
    ''' Searches for the Property keyword anywhere in the line, not only at its start, so a line
    ''' with leading modifiers such as "Public ReadOnly Property" still matches. Lines with no
    ''' logical tokens are rejected before the scan.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get

            ' the line contains a Property keyword
            '########
            If u.LogicalTokenCount < 1 Then
                Return False
            End If
            If u.Tokens.AnyTokenIs(GetType(PropertyToken)) Then
                Return True
            End If
            Return False

        End Get
    End Property
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get

            ' the Gets and Sets subroutines bracket the code associated with 
            ' the property, so normally there would not be an End Block statement
            '###############################################################################
            Return False
        End Get
    End Property

    ''' <summary>
    ''' True when the property can stay a C# property or indexer: default properties, properties
    ''' without parameters, and interface members. A non-default parameterized property in a class
    ''' gets False, which makes PropertyGetLine and PropertySetLine emit get and Set methods instead
    ''' of accessors.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            If IsDefault() Then Return True
            If Arguments.ContentsCount = 0 Then Return True

            If IsInterfaceMemberLine() Then
                Return True
            End If
            Return False
        End Get
    End Property
    ''' <summary>
    ''' A property counts as default when it has the Default modifier, or when it has an Implements
    ''' clause and is named Item. The name test upper-cases first, so "item" and "ITEM" both
    ''' qualify.
    ''' </summary>
    Function IsDefault() As Boolean
        If Modifiers.IsDefault Then Return True
        If [Implements].ContentsCount > 0 Then
            If Name.Value.ToUpper = "ITEM" Then Return True
        End If
        Return False
    End Function
    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If TargetLanguage = TargetLanguageType.JSharp Then
            ' J# only gets a property marker here
            Return "/** @property */"
        End If

        ' These adjustments run before Modifiers.ToTargetLanguage is read below, so whatever they
        ' change shows up in the emitted header; moving them after that read would leave it out.
        ForceSharedIfInModule()
        ForceShadowsIfImplementingMethodRenamed()
        Modifiers.ForcePublicIfNoVisibilitySpecified()

        Dim sb As New System.Text.StringBuilder

        sb.Append(StaticVariablesToTargetLanguage)
        sb.Append(TypeAttributesToTargetLanguage)
        Dim modifiersString As String
        Dim parameterString As String
        modifiersString = Modifiers.ToTargetLanguage()
        parameterString = ""

        ' A Nothing modifiers string is treated as empty. An empty string adds nothing, so the
        ' header does not start with a stray space.
        If IsNothing(modifiersString) Then
            modifiersString = ""
        Else
            If modifiersString.Length > 0 Then
                sb.Append((modifiersString & " "))
            End If
        End If
        ' The type is written first, then its generic suffix, then any array suffix, then one
        ' space before the name. A property without a type gets no type text and no space.
        If Not IsNothing(Type) Then
            sb.Append(CType(Type, IVBConverterObject).ToTargetLanguage())
            If Not (Me.ReturnGenericDefinition Is Nothing) Then
                sb.Append(Me.ReturnGenericDefinition.ToTargetLanguage())
            End If

            If Not IsNothing(ArrayDefinition) Then sb.Append(ArrayDefinition.ToTargetLanguage())
            sb.Append(" ")
        End If
        ' A default property becomes an indexer whose parameters go inside the brackets. For
        ' example, "Default Property Item(i As Integer) As String" becomes roughly "public string
        ' this[int i]".
        If IsDefault() Then
            sb.Append("this[")
            sb.Append(Me.Arguments.ToTargetLanguage())
            sb.Append("]")
        Else
            sb.Append(NameToTargetLanguage())
        End If


        ' Abstract and interface members have no body, so this branch closes the declaration with
        ' accessor stubs and returns. Every other property ends with an open brace, and the Get
        ' and Set lines fill in the body.
        If Modifiers.IsMustOverride OrElse IsInterfaceMemberLine() Then
            ' Do read-only and write-only properties
            If Modifiers.IsReadOnly Then
                If Not IsNothing(Arguments) Then parameterString = Arguments.ToTargetLanguage()
                ' C# has no parameterized read-only property, so the builder is restarted from
                ' empty and a method signature ending in ";" is returned instead. The static
                ' variables and attributes appended earlier are not part of that output.
                If parameterString <> "" Then
                    ' property is read-only and has parameters:
                    ' rebuild the sb as a method declaration and exit immediately
                    sb = New System.Text.StringBuilder
                    sb.Append(Modifiers.ToTargetLanguage())
                    sb.Append(" ")
                    If Not IsNothing(Type) Then sb.Append(CType(Type, IVBConverterObject).ToTargetLanguage())
                    If Not IsNothing(Type) AndAlso Not (Me.ReturnGenericDefinition Is Nothing) Then sb.Append(Me.ReturnGenericDefinition.ToTargetLanguage())
                    If Not IsNothing(ArrayDefinition) Then sb.Append(ArrayDefinition.ToTargetLanguage())
                    sb.Append(" ")
                    sb.Append(NameToTargetLanguage)
                    sb.Append("(")
                    sb.Append(parameterString)
                    sb.Append(");")

                    ' Collapses the double spaces left where a part, such as the type, produced no
                    ' text.
                    sb.Replace("  ", " ")
                    Return sb.ToString

                End If
                sb.Append("{")
                sb.Append(vbNewLine)
                sb.Append("get;")
            ElseIf Modifiers.IsWriteOnly Then
                sb.Append(vbNewLine)
                sb.Append("{")
                sb.Append(vbNewLine)
                sb.Append("set;")
            Else
                sb.Append("{")
                sb.Append(vbNewLine)
                sb.Append("get;")
                sb.Append(vbNewLine)
                sb.Append("set;")
            End If
            sb.Append(vbNewLine)
            sb.Append("}")
            Return sb.ToString
        End If

        ' The closing brace is not written here; ShouldHaveBraceAfterLine returns False, and the
        ' body comes from the Get and Set lines.
        sb.Append(vbNewLine)
        sb.Append("{")
        Return sb.ToString
    End Function

    Protected Overrides Function ReturnTypeRequired() As Boolean

        ' A property always needs a return type
        '###############################################################################
        Return True

    End Function

    ''' <summary>
    ''' Base problems are inserted first. Any property with one or more parameters then gets a
    ''' Parameterized_Property problem with the property name put into its long description.
    ''' </summary>
    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        'Parameterized Properties has been deprecated. See http://msdn2.microsoft.com/en-us/library/3eetsw19.aspx for more details.
        '###############################################################################
        If (Arguments.ContentsCount() > 0) Then
            InsertLineProblem(Me, vbtocsdll.ModProblemTypes.ProblemTypes.Parameterized_Property, SubstituteLongDescription(vbtocsdll.ModProblemTypes.ProblemTypes.Parameterized_Property, Name.Value))
        End If

    End Sub

#End Region

End Class
