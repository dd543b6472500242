' Represents the Get line of a Visual Basic property during conversion. Match recognizes the line,
' Parse collects the modifiers before Get, and ToTargetLanguage emits the opening of the converted
' getter. What is emitted depends on the enclosing PropertyLine: a get_ method for J#, a C# get
' accessor when the property should be converted, and otherwise a plain method named after the
' property. No closing brace is emitted here.
Option Explicit On 
Option Strict On
Imports System.Text

Public NotInheritable Class PropertyGetLine
    Inherits PropertyGetOrSetLine

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overrides Function IsPropertyGetLine() As Boolean
        Return True
    End Function

    ' These variables are added by the property statement
    ' methods so that the return variable name can be changed on the
    ' fly if the variable name is used in the function
    Private m_GenerateReturnVariable As Boolean
    Public Property GenerateReturnVariable() As Boolean
      Get
        Return m_GenerateReturnVariable 
      End Get
      Set(ByVal Value As Boolean)
        m_GenerateReturnVariable = Value 
      End Set
    End Property 

    Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' Needs at least one logical token, then accepts the line if a GetToken appears
            ' anywhere among its tokens, not only at the start.
            If u.LogicalTokenCount < 1 Then Return False
            If u.Tokens.AnyTokenIs(GetType(GetToken)) Then
                Return True
            End If
            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        ' Finds the first GetToken, searching from token 0, and -1 means there is none. For
        ' Private Get the Get is at 1, so token 0 alone becomes the modifiers; a bare Get leaves
        ' Modifiers untouched.
        Dim modifierStopPos As Int32 = Me(GetType(GetToken), 0)
        If modifierStopPos = - 1 Then Return False
        ' Everything before the Get token is a modifier
        If modifierStopPos > 0 Then
            Modifiers  = New ModifierTokenCollection(Tokens, 0, modifierStopPos - 1)
        End If
        Return True

    End Function

    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            ' Braces are determined by the entire property, so just return false
            Return False
        End Get
    End Property


    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        ' Convert the parameter list.  Should be at most 1 parameter.        
        Dim parms As String 
        Dim pl As PropertyLine = ContainingPropertyLine()

        ' Computed once up front, but only the J# and method branches use it; the accessor branch
        ' has no parameter list.
        parms = pl.Arguments.ToTargetLanguage()

        Dim sb As New StringBuilder()
        If TargetLanguage() = ModMain.TargetLanguageType.JSharp Then

            ' Called before Modifiers is read, so anything it changes on the property line appears
            ' in the output.
            pl.ForceSharedIfInModule()
            sb.Append(pl.Modifiers.ToTargetLanguage())
            sb.Append(" ")
            sb.Append(pl.Type.ToTargetLanguage())
            If Not IsNothing(pl.ArrayDefinition) Then
                sb.Append(pl.ArrayDefinition.ToTargetLanguage())
            End If
            sb.Append(" get_")
            Dim name As String = pl.Name.ToTargetLanguage()
            If TargetSpecialChar.Length > 0 Then
                ' The special character is removed and the first letter upper-cased, so a property
                ' named count becomes get_Count(...).
                name = name.Replace(TargetSpecialChar, "")
            End If

            sb.Append(Left(name, 1).ToUpper())
            If name.Length > 1 Then
                sb.Append(Mid(name, 2))
            End If
            sb.Append("(")
            sb.Append(parms)
            sb.Append(")")
            sb.Append(vbCrLf)
            sb.Append("{")
            If Me.GenerateReturnVariable Then
                If Me.GenerateReturnVariable AndAlso Not pl.Type Is Nothing Then
                    Dim jsArrayDefinition As String = ""
                    If Not IsNothing(pl.ArrayDefinition) Then jsArrayDefinition = pl.ArrayDefinition.ToTargetLanguage()
                    ' Declares returnValue at the top of the body so that statements converted
                    ' later can assign to it.
                    sb.Append(vbCrLf & pl.Type.ToTargetLanguage() & jsArrayDefinition & " returnValue;")
                End If
            End If
            ' Collapses doubled spaces left by empty modifier or type text in a single pass, so a
            ' run of four spaces still ends up as two.
            sb.Replace("  ", " ")
            Return sb.ToString()

        End If


        ' If there is one argument, then Create get & set methods.  Otherwise, create a put
        If pl.ShouldConvertToTargetLanguage Then
            ' This branch uses the Get line's own modifiers, not the property's, and they may be
            ' absent.
            If Not Me.Modifiers Is Nothing Then
                sb.Append(Me.Modifiers.ToTargetLanguage())
                sb.Append(" ")
            End If


            ' Emits only the accessor keyword and the opening brace, with no type, name or
            ' parameters.
            sb.Append("get")
            sb.Append(vbCrLf)
            sb.Append("{")
            If Me.GenerateReturnVariable Then
                If Me.GenerateReturnVariable AndAlso Not IsNothing(pl.Type) Then
                    Dim arrayDefinition As String = ""
                    ' Generic arguments and then array rank text go right after the type, e.g. int
                    ' plus [] gives int[] returnValue.
                    If Not pl.ReturnGenericDefinition Is Nothing Then
                        arrayDefinition = pl.ReturnGenericDefinition.ToTargetLanguage()
                    End If
                    If pl.ArrayDefinition Is Nothing = False Then
                        arrayDefinition &= pl.ArrayDefinition.ToTargetLanguage("")
                    End If
                    sb.Append(vbCrLf & pl.Type.ToTargetLanguage() & arrayDefinition & " returnValue;")

                End If
            End If
        Else

            ' A property that is not converted to a target property becomes an ordinary method
            ' named after it, carrying the property's modifiers, return type, generic and array
            ' text, and parameter list.
            pl.ForceSharedIfInModule()
            sb.Append(pl.Modifiers.ToTargetLanguage())
            sb.Append(" ")
            sb.Append(pl.Type.ToTargetLanguage())
            If Not IsNothing(pl.ReturnGenericDefinition) Then sb.Append(pl.ReturnGenericDefinition.ToTargetLanguage())
            If Not IsNothing(pl.ArrayDefinition) Then
                sb.Append(pl.ArrayDefinition.ToTargetLanguage())
            End If
            sb.Append(" ")

            sb.Append(pl.Name.ToTargetLanguage())
            sb.Append("(")
            sb.Append(parms)
            sb.Append(")")
            sb.Append(vbCrLf)
            sb.Append("{")
            If Me.GenerateReturnVariable AndAlso Not pl.Type Is Nothing Then
                Dim methodArrayDefinition As String = ""
                If Not IsNothing(pl.ReturnGenericDefinition) Then methodArrayDefinition = pl.ReturnGenericDefinition.ToTargetLanguage()
                If Not IsNothing(pl.ArrayDefinition) Then methodArrayDefinition &= pl.ArrayDefinition.ToTargetLanguage()
                sb.Append(vbCrLf & pl.Type.ToTargetLanguage() & methodArrayDefinition & " returnValue;")
            End If
            ' Same doubled-space cleanup as in the J# branch; the accessor branch skips it.
            sb.Replace("  ", " ")

        End If


        Return sb.ToString()

    End Function
End Class
