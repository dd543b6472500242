Option Strict Off
Option Explicit On
''' <summary>
''' The Get accessor line inside a VB property. Its output takes the name, type and parameters from
''' the containing PropertyLine, not from this line.
''' </summary>
Public NotInheritable Class PropertyGetLine
	Inherits PropertyGetOrSetLine
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' begin property group data
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Private m_GenerateReturnVariable As Boolean

    Public Sub New()

        ' Empty constructor
        '###############################################################################

    End Sub

	' end property group data
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Sub New(ByVal ul As UndefinedLine)

        ' base line does most of the work
        '###############################################################################
        MyBase.New(ul)

    End Sub
    Public Overrides Function IsPropertyGetLine() As Boolean

        ' Overrides the empty virtual method in LogicalLine
        '###############################################################################
        Return True

    End Function

    Public Property GenerateReturnVariable() As Boolean

        ' If true the generated code includes a line to declare a local
        ' variable to hold the return value.
        '###############################################################################
        Get
            Return m_GenerateReturnVariable
        End Get
        Set(ByVal Value As Boolean)
            m_GenerateReturnVariable = Value
        End Set
    End Property
	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get

            ' is this a get property line?
            ' must be earlier than PropertyDeclarationLine
            '###############################################################################
            If u.LogicalTokenCount < 1 Then
                Return False
            End If
            ' Any position counts, so a Get preceded by modifiers such as "Private Get" still
            ' matches.
            If u.Tokens.AnyTokenIs(GetType(GetToken)) Then
                Return True
            End If
            Return False

        End Get
	End Property

    Protected Overrides Function Parse() As Boolean

        ' Assume the LogicalLine is well-formed, and parse out the
        '   various components.  Return True if successful.
        '###############################################################################
        Dim getPos As Integer

        ' Leading modifiers
        ' Note the lookup returns -1 if the token is not in the line
        getPos = IndexOfFirstTokenType(GetType(GetToken), 0)
        If getPos = -1 Then
            Return False
        End If
        ' Tokens before Get are the accessor's own modifiers. For example, "Protected Friend Get"
        ' has Get at index 2, so the modifiers span tokens 0 to 1. With Get first, Modifiers stays
        ' Nothing, which the C# branch checks before use.
        If getPos > 0 Then
            MyBase.Modifiers = New ModifierTokenCollection(Tokens, 0, getPos - 1)
        End If

        Return True

	End Function

    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get

            ' the Gets and Sets subroutines bracket the code associated with 
            ' the property, so normally there would not be an End Block statement
            '###############################################################################
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Emits only the opening of the accessor and its "{". The closing brace comes from later
    ''' lines. J# always gets a get_Name method. C# gets a plain "get" block when the property can
    ''' stay a C# property, and otherwise a method taking the property's parameters.
    ''' </summary>
    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        ' build the get accessor (or get method) header for the
        ' containing property
        '###############################################################################
        Dim ln As PropertyLine
        Dim sb As New System.Text.StringBuilder
        ln = ContainingPropertyLine
        Dim argumentString As String ' built from the parameter list of the property

        argumentString = ln.Arguments.ToTargetLanguage()


        If TargetLanguage = TargetLanguageType.JSharp Then
            ln.ForceSharedIfInModule()
            sb.Append(ln.Modifiers.ToTargetLanguage())
            sb.Append(" ")
            sb.Append(CType(ln.Type, IVBConverterObject).ToTargetLanguage())
            ' The next line is wrong for arrays, but JSharp isn't supported anyway
            If Not IsNothing(ln.ArrayDefinition) Then sb.Append(ln.ArrayDefinition.ToTargetLanguage())

            sb.Append(" get_")

            ' Make first letter uppercase
            Dim s As String
            s = ln.Name.ToTargetLanguage()
            ' J# does not allow non-international characters
            If TargetSpecialChar.Length > 0 Then s = s.Replace(TargetSpecialChar, "")
            ' Only the first character is upper-cased, so "count" becomes "get_Count". The Length
            ' check keeps a one-character name from being appended twice.
            sb.Append(Left(s, 1).ToUpper)
            If s.Length > 1 Then
                sb.Append(Mid(s, 2))
            End If

            sb.Append("(")
            sb.Append(argumentString)
            sb.Append(")")
            sb.Append(vbNewLine)
            sb.Append("{")
            If GenerateReturnVariable Then
                If GenerateReturnVariable Then
                    If Not ln.Type Is Nothing Then
                        sb.Append(vbNewLine + CType(ln.Type, IVBConverterObject).ToTargetLanguage() + " returnValue;")
                    End If
                End If
            End If

            ' Collapses the double space left when the modifiers or type text is empty.
            sb.Replace("  ", " ")
            Return sb.ToString
        Else ' if C#
            ' False only for a parameterized property that is neither default nor an interface
            ' member. Such a property cannot be a C# property, so the getter becomes a method.
            If ln.ShouldConvertToTargetLanguage Then
                ' Almost all code goes here
                If Not Modifiers Is Nothing Then
                    sb.Append(Modifiers.ToTargetLanguage())
                    sb.Append(" ")
                End If
                sb.Append("get")
                sb.Append(vbNewLine)
                sb.Append("{")
                If GenerateReturnVariable Then
                    If GenerateReturnVariable Then
                        If Not IsNothing(ln.Type) Then
                            Dim arraySpecifiers As String
                            arraySpecifiers = ""
                            If Not ln.ReturnGenericDefinition Is Nothing Then
                                arraySpecifiers = ln.ReturnGenericDefinition.ToTargetLanguage()
                            End If
                            If Not ln.ArrayDefinition Is Nothing Then
                                arraySpecifiers &= ln.ArrayDefinition.ToTargetLanguage()
                            End If
                            sb.Append(vbNewLine + CType(ln.Type, IVBConverterObject).ToTargetLanguage() + arraySpecifiers + " returnValue;")
                        End If
                    End If
                End If
            Else ' Can only convert to a method (when arguments are involved)

                ' The method form uses the property's modifiers, not the Get line's.
                ' ForceSharedIfInModule must run before they are read.
                ln.ForceSharedIfInModule()
                sb.Append(ln.Modifiers.ToTargetLanguage())
                sb.Append(" ")
                sb.Append(CType(ln.Type, IVBConverterObject).ToTargetLanguage())
                If Not IsNothing(ln.ReturnGenericDefinition) Then sb.Append(ln.ReturnGenericDefinition.ToTargetLanguage())
                If Not IsNothing(ln.ArrayDefinition) Then sb.Append(ln.ArrayDefinition.ToTargetLanguage())
                sb.Append(" ")
                sb.Append(ln.Name.ToTargetLanguage())
                sb.Append("(")
                sb.Append(argumentString)
                sb.Append(")")
                sb.Append(vbNewLine)
                sb.Append("{")
                If GenerateReturnVariable Then
                    If GenerateReturnVariable Then
                        If Not IsNothing(ln.Type) Then
                            sb.Append(vbNewLine + CType(ln.Type, IVBConverterObject).ToTargetLanguage())
                            If Not IsNothing(ln.ReturnGenericDefinition) Then sb.Append(ln.ReturnGenericDefinition.ToTargetLanguage())
                            If Not IsNothing(ln.ArrayDefinition) Then sb.Append(ln.ArrayDefinition.ToTargetLanguage())
                            sb.Append(" returnValue;")
                        End If
                    End If
                End If

                sb.Replace("  ", " ")
            End If
            Return sb.ToString
        End If
    End Function

End Class
