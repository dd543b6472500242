Option Strict On
Option Explicit On

''' <summary>
''' Token run for one expression or statement. It adds "New" rendering and type inference on top of
''' the base collection.
''' </summary>
Public Class StatementTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    ''' <summary>
    ''' Only the three exact "New" token counts below get special output. Anything else, including
    ''' "New Foo(x)" with arguments, falls through to the base rendering.
    ''' </summary>
    Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        'special code for All "New" constructs
        If ContentsCount = 2 AndAlso FirstToken.Value.ToUpper = "NEW" Then
            'new foo 
            'new foo ( Anything )
            Return "new " & SecondToken.Value & "()"
        ElseIf ContentsCount = 6 AndAlso _
            FirstToken.Value.ToUpper = "NEW" AndAlso _
            ThirdToken.IsLeftParenToken AndAlso _
            FourthToken.IsRightParenToken AndAlso _
            FifthToken.IsArrayStartToken Then
            'new string () {}
            Return "new " & SecondToken.ToTargetLanguage & _
                "[] {" & _
                SixthToken.ToTargetLanguage
        ElseIf ContentsCount = 7 AndAlso _
           FirstToken.Value.ToUpper = "NEW" AndAlso _
           ThirdToken.IsLeftParenToken AndAlso _
           FourthToken.IsRightParenToken AndAlso _
           FifthToken.IsArrayStartToken AndAlso _
           SeventhToken.IsArrayEndToken Then
            'new string () {}
            Return "new " & SecondToken.ToTargetLanguage & _
                "[] {" & _
                SixthToken.ToTargetLanguage & _
                "}"
        End If
        Return MyBase.ToTargetLanguage
    End Function

    ''' <summary>
    ''' Returns type text, not a name. An empty collection gives the target object class rather than
    ''' empty text.
    ''' </summary>
    Overridable Function TypeToTargetType() As String
        'MUST return the target language type,
        'not the target language name
        'this means that if there is no Type spec,
        'we must return "Object"
        If ContentsCount = 0 Then
            Return TargetObjectClass
        End If
        Dim t1 As Token = Token(0)
        If t1.IsTypeConversionToken Then
            ' A conversion such as CType already names its result type, so that wins over
            ' inference.
            Return CType(t1, TypeConversionToken).Statement.TargetType
            'Check for: New NotObjectClass
        ElseIf ContentsCount > 5 AndAlso _
            t1.IsNewToken AndAlso _
            Me.Token(2).IsLeftParenToken AndAlso _
            Me.Token(3).IsRightParenToken Then
            ' "New String() {...}" becomes an array type, e.g. "new System.String[]". Only STRING
            ' (any case) is rewritten; other type names pass through as written.
            Dim s As String
            s = Me.Token(1).Value
            If Me.Token(1).Value.ToUpper = "STRING" Then
                s = "System.String"
            End If
            Return "new " & s & "[]"
        Else
            Dim x As IIdentifierDefinition
            x = Type() 'the IElement that the assignment token is pointing to 
            ' An unresolved definition, or one without a type, falls back to the object class.
            If IsNothing(x) Then
                Return TargetObjectClass
            End If
            If IsNothing(x.Type) Then
                Return TargetObjectClass
            End If
            Return x.Type.ToTargetLanguage()
        End If
    End Function

    ''' <summary>
    ''' Infers the type from the first token, then the last token, then the literal or conversion
    ''' kind. Anything unresolved, or any exception, ends at Object.
    ''' </summary>
    Function Type() As IIdentifierDefinition
        'The type of this assignmentToken.
        'IMPORTANT: the type of an identifierReference is the type that is is being 
        'assigned INTO, not the type of the IElement it is pointing to
        'TypeNames ARE IIdentifierDefinitions
        'a null value would indicate an IElement
        Try
            ' An empty collection goes straight to Object.
            If ContentsCount <> 0 Then
                Dim t As Token = Token(0)
                If t.IsTypeConversionToken Then
                    Return CType(t, TypeConversionToken).Statement.TypeNameTokens.Type
                ElseIf ContentsCount > 1 AndAlso _
                     t.IsIdentifierReferenceToken AndAlso _
                     t.NextLogicalToken.IsLeftParenToken Then
                    ' "Foo(...)" is only resolved through its identifier when the matching
                    ' parenthesis is the last token. "Foo(a) + 1" exits to Object.
                    Dim l As LeftParenToken
                    l = CType(t.NextLogicalToken, LeftParenToken)
                    Dim r As RightParenToken
                    r = l.MatchingRightParenToken
                    If Not IsNothing(r) AndAlso _
                        r Is Token(ContentsCount - 1) Then
                        'we have a left paren that matches the first right paren and it is the last token
                    Else
                        'otherwise, who knows
                        Exit Try
                    End If
                End If
                If t.IsIdentifierReferenceToken Then
                    Dim theIre As IdentifierReferenceToken = CType(t, IdentifierReferenceToken)
                    ' Resolution must run before Definition is read. If it finds nothing, the
                    ' checks below still apply.
                    theIre.ResolveIdentifier(True)
                    Dim x As IIdentifierDefinition = theIre.Definition
                    If Not IsNothing(x) Then
                        Return x
                    End If
                End If
                ' Anything ending in ToString, with or without the dot, counts as String whatever
                ' precedes it.
                If LastToken.IsIdentifierReferenceToken Then
                    Dim lastName As String
                    lastName = CType(LastToken, IdentifierReferenceToken).Value
                    If lastName.ToUpper = ".TOSTRING" OrElse _
                        lastName.ToUpper = "TOSTRING" Then
                        Return ExternalType.InstanceFor(GetType(String)) '"System.String"
                    End If
                End If
                ' Literals map by token kind, e.g. "42" gives Int32 and "1.5" gives Double.
                If t.IsLiteralToken Then
                    If t.IsIntegerTypeToken Then
                        Return ExternalType.InstanceFor(GetType(Integer)) '"System.Int32"
                    ElseIf t.IsFloatingPointToken Then
                        Return ExternalType.InstanceFor(GetType(Double)) '"System.Double"
                    ElseIf t.IsStringToken Then
                        Return ExternalType.InstanceFor(GetType(String)) '"System.String"
                    ElseIf t.IsDateToken Then
                        Return ExternalType.InstanceFor(GetType(DateTime)) '"System.DateTime"
                    End If
                End If
                ' Conversion functions have a fixed result type, e.g. CLng gives Long.
                If t.IsCIntToken Then
                    Return ExternalType.InstanceFor(GetType(Integer)) '"System.Int32"
                ElseIf t.IsCDblToken Then
                    Return ExternalType.InstanceFor(GetType(Double)) '"System.Double"
                ElseIf t.IsCDecToken Then
                    Return ExternalType.InstanceFor(GetType(Decimal)) '"System.Decimal"
                ElseIf t.IsCSngToken Then
                    Return ExternalType.InstanceFor(GetType(Single)) '"System.Single"
                ElseIf t.IsCBoolToken OrElse _
                    t.IsBooleanValueToken Then
                    Return ExternalType.InstanceFor(GetType(Boolean)) '"System.Boolean"
                ElseIf t.IsCStrToken Then
                    Return ExternalType.InstanceFor(GetType(String)) '"System.String"
                ElseIf t.IsCDateToken Then
                    Return ExternalType.InstanceFor(GetType(DateTime)) '"System.DateTime"
                ElseIf t.IsCIntToken Then
                    Return ExternalType.InstanceFor(GetType(Integer)) '"System.Int32"
                ElseIf t.IsCByteToken Then
                    Return ExternalType.InstanceFor(GetType(Byte)) '"System.Byte"
                ElseIf t.IsCCharToken Then
                    Return ExternalType.InstanceFor(GetType(Char)) '"System.Char"
                ElseIf t.IsCLngToken Then
                    Return ExternalType.InstanceFor(GetType(Long)) '"System.Long"
                ElseIf t.IsCObjToken Then
                    Return ExternalType.InstanceFor(GetType(Object)) '"System.Object"
                ElseIf t.IsCShortToken Then
                    Return ExternalType.InstanceFor(GetType(Short)) '"System.Short"

                End If
            End If
        Catch e As Exception
            ' Errors are reported and inference falls back to Object instead of propagating.
            HandleException(e)
        End Try
        Return ExternalType.InstanceFor(GetType(Object)) '"System.Object"
    End Function

    ''' <summary>
    ''' The expression as written when its type fits toType; otherwise it is wrapped in the
    ''' conversion that ModMain.ConvertToType gives for the two target type names.
    ''' </summary>
    Function ConvertToType(ByVal toType As IIdentifierDefinition) As String
        Dim s As String = MyClass.ToTargetLanguage()
        If IsNothing(toType) OrElse TypesCompatible(Type(), toType) Then Return s
        Dim t As IIdentifierDefinition = toType.Type
        If IsNothing(t) Then t = toType
        Return ModMain.ConvertToType(s, t.ToTargetLanguage(), TypeToTargetType())
    End Function

    Function IsIntegerLiteral() As Boolean
        If ContentsCount <> 1 Then
            Return False
        End If
        Return Token(0).IsIntegerTypeToken
    End Function

    Function IntegerValue() As Integer
        Return CInt(CType(Token(0), IntegerTypeToken).Value)
    End Function

    ''' <summary>
    ''' Loose compatibility check on normalized names. An empty name on either side counts as
    ''' compatible, so unresolved types never fail.
    ''' </summary>
    Private Function TypesCompatible(ByVal fromType As IIdentifierDefinition, ByVal toType As IIdentifierDefinition) As Boolean
        Try
            ' Check if the types are the same
            Dim toName As String = FormatTypeName(toType).ToUpper
            Dim fromName As String = FormatTypeName(fromType).ToUpper
            If toName = fromName OrElse _
                toName = "" OrElse fromName = "" Then
                Return True
            End If

            ' All types are compatible with Object
            If toName = "OBJECT" Then
                Return True
            End If

            ' Floating point types are treated as compatible
            ' with integer and float types
            Select Case fromName
                ' Floating types are accepted for INT32, INT16, INT and FLOAT targets. Other
                ' targets continue to the later checks.
                Case "DOUBLE", "FLOAT", "SINGLE"
                    Select Case toName
                        Case "INT32", "INT16", "INT", "FLOAT"
                            Return True
                        Case Else
                            ' null block...
                    End Select
                ' INT32 is accepted for INT16 and INT targets.
                Case "INT32"
                    Select Case toName
                        'This is true because int32 can always be cast to shorter sized ints.
                        Case "INT16", "INT"
                            Return True
                        Case Else
                            ' null block...
                    End Select
            End Select

            ' Compare the names as strings
            Dim splitToName() As String = Split(toName, ".")
            Dim splitFromName() As String = Split(fromName, ".")
            ' Only the last dotted segment is compared, so "Collections.Hashtable" matches
            ' "Hashtable".
            If splitToName(splitToName.Length - 1) = splitFromName(splitFromName.Length - 1) Then
                Return True
            End If

            ' Allow for inheritance
            If IsSuperclass(fromType, toType) Then
                Return True
            End If

            ' Allow for multiple inheritance using interface implementation
            If ImplementsInterface(fromType, toType) Then
                Return True
            End If

            ' Not compatible
            Return False
        Catch e As Exception
            ' For now, return False when exceptions occur.
            HandleException(e)
            ' Any exception counts as incompatible.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only external types backed by System.Type are examined. Any other pair returns False.
    ''' </summary>
    Private Function ImplementsInterface _
        (ByVal implementingType As IIdentifierDefinition, _
        ByVal interfaceType As IIdentifierDefinition) _
        As Boolean

        ' Get the return types
        Dim ft As IIdentifierDefinition = ReturnType(implementingType)
        Dim tt As IIdentifierDefinition = ReturnType(interfaceType)

        If ft.IsExternalObject AndAlso _
            tt.IsExternalObject Then

            ' Both are external objects
            Dim fe As ExternalType = CType(ft, ExternalType)
            Dim te As ExternalType = CType(tt, ExternalType)

            ' Check to make sure the second is an interface
            If Not te.m_Type.IsInterface Then
                Return False
            End If

            Dim interfaceList As Type()
            interfaceList = fe.m_Type.GetInterfaces()
            Dim s As Type
            For Each s In interfaceList
                ' Matches by full name, not by Type identity.
                If s.FullName = te.FullName Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Normalizes names for comparison, e.g. "System.String[]" becomes "String" and
    ''' "System.Int32&amp;" becomes "Int32". Mid from 8 drops the 7 characters of "System.".
    ''' </summary>
    Private Function FormatTypeName(ByVal iid As IIdentifierDefinition) _
        As String
        ' Formats type names to make comparison easy
        Dim t As String = TypeFullName(iid)
        'Trims off the System namespace prefix
        If t Like "System.*" Then
            t = Mid(t, 8)
        End If

        ' Trim the string
        t = t.Trim.Replace("[", "").Replace("]", "")

        'Trims off references to things, like String%
        t = t.Replace("&", "")

        Return t
    End Function

    ''' <summary>
    ''' Walks only the child's superclass chain. The child's own type is not compared here; equal
    ''' names are handled earlier in TypesCompatible.
    ''' </summary>
    Private Function IsSuperclass(ByVal child As IIdentifierDefinition, _
        ByVal parent As IIdentifierDefinition) As Boolean
        ' Get the return types
        Dim ft As IIdentifierDefinition = ReturnType(child)
        Dim tt As IIdentifierDefinition = ReturnType(parent)
        If ft.IsExternalObject AndAlso tt.IsExternalObject Then
            ' Both are external, work with System.Type
            Dim fe As ExternalType = CType(ft, ExternalType)
            Dim te As ExternalType = CType(tt, ExternalType)
            Dim c As IClassDefinition = fe.Superclass
            'Climb the class heirarchy of the child object.  If any class 
            'has a match with the class that the child is supposed to inherit
            'in order to get to to the parent, return true.
            Do Until IsNothing(c)
                If c.FullName = te.FullName Then
                    Return True
                End If
                c = c.Superclass
            Loop
            Return False
        End If
        Return False
    End Function

    ''' <summary>
    ''' Gives an empty string for an unresolved type, which TypesCompatible treats as compatible.
    ''' </summary>
    Private Function TypeFullName(ByVal iid As IIdentifierDefinition) As String
        Dim t As IIdentifierDefinition = ReturnType(iid)
        If IsNothing(t) Then Return ""
        Return t.FullName()
    End Function

    ''' <summary>
    ''' Prefers the type of the identifier's type, then the identifier's own type, then Nothing if
    ''' both accesses throw.
    ''' </summary>
    Private Function ReturnType(ByVal iid As IIdentifierDefinition) _
        As IIdentifierDefinition
        Try
            Return iid.Type.Type
        Catch
            'Handle this gracefully
            Try
                Return iid.Type
            Catch
                Return Nothing
            End Try
        End Try
    End Function

End Class
