''' <summary>
''' Statement token collection that adds special cases for "New" expressions and infers an
''' expression's type from its leading tokens.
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
    ''' Each pattern below is matched by exact token count, so anything that differs by even one
    ''' token falls through to the base translation.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        'HACK - because the parser is currently pretty simple, it doesn't
        'catch some language constructs - we'll handle special cases here

        'handle "New Class1"
        If ContentsCount = 2 Then
            If FirstToken.Value.ToUpper = "NEW" Then
                ' Example: "New Class1" becomes "new Class1()"; the empty argument list is added
                ' because C# requires one.
                Return "new " & SecondToken.Value & "()"
            End If
        End If

        'handle "new string() {"foo", "bar"}
        If ContentsCount = 6 Then
            If (FirstToken.Value.ToUpper = "NEW") AndAlso _
            (ThirdToken.IsLeftParenToken) AndAlso _
            (FourthToken.IsRightParenToken) AndAlso _
            FifthToken.IsArrayStartToken Then
                ' With six tokens no closing array brace is emitted here, only "{" and the sixth
                ' token.
                Return "new " & SecondToken.ToTargetLanguage & "[] {" & SixthToken.ToTargetLanguage
            End If
        End If

        'handle "new int(){0,1}
        If ContentsCount = 7 Then
            If (FirstToken.Value.ToUpper = "NEW") AndAlso _
            (ThirdToken.IsLeftParenToken) AndAlso _
            (FourthToken.IsRightParenToken) AndAlso _
            FifthToken.IsArrayStartToken AndAlso _
            SeventhToken.IsArrayEndToken Then
                ' Example: "New Integer() {x}" becomes "new <translated type>[] {x}".
                Return "new " & SecondToken.ToTargetLanguage & "[] {" & _
                SixthToken.ToTargetLanguage & "}"
            End If
        End If

        Return MyBase.ToTargetLanguage
    End Function

    ' Returns the target type for this statement.  For example, "int" for "CInt()" and "string" for "CStr()".

    ''' <summary>
    ''' Returns the target type for this statement.  For example, "int" for "CInt()" and 
    ''' "string" for "CStr()".
    ''' </summary>
    Public Overridable Function TypeToTargetType() As String

        'If not tokens, then return Object
        If ContentsCount = 0 Then Return ModCSharp.TargetObjectClass

        ' By default, this method expects that the first two tokens are TypeConversionToken
        ' and LeftParenToken.  In VB.NET this will not always be the case, so handle it.

        Dim first As Token = Me.Token(0)

        ' Handle the case where this is a casting function (e.g. "CStr")
        If first.IsTypeConversionToken() Then
            Return (CType(first, TypeConversionToken)).Statement.TargetType
        End If

        ' Handle the case where this is a "new byte()" expression
        If (ContentsCount > 5) AndAlso _
        first.IsNewToken AndAlso _
        Me.Token(2).IsLeftParenToken AndAlso _
        Me.Token(3).IsRightParenToken Then

            ' Needs at least six tokens. The type name is used as written except String, which
            ' becomes System.String; "New Byte() {1, 2}" gives "new Byte[]".
            Dim result As String = Token(1).Value
            If Token(1).Value.ToUpper = "STRING" Then result = "System.String"

            Return "new " & result & "[]"
        End If

        'Use Type function to ID the type and return it
        Dim iid As IIdentifierDefinition = Me.Type()
        ' Unknown types fall back to the target Object class instead of returning Nothing.
        If iid Is Nothing Then Return ModCSharp.TargetObjectClass

        If iid.Type Is Nothing Then Return ModCSharp.TargetObjectClass


        ' The cast throws if the type does not implement IVBConverterObject.
        Return CType(iid.Type, IVBConverterObject).ToTargetLanguage
    End Function

    ' Finds the type of this StatementTokenCollection.
    ' Returns the Object type if the type is unknown.

    ''' <summary>
    ''' Returns the type definition of this statement, or the Object type when it is unknown.
    ''' </summary>
    Public Function Type() As IIdentifierDefinition
        ' Every path, including failures, ends with a type; Object is the fallback.
        Try
            If Me.ContentsCount = 0 Then
                Return ExternalType.InstanceFor(GetType(Object))
            End If

            Dim first As Token = Me.Token(0)

            'CStr, CInt, etc.
            If first.IsTypeConversionToken Then
                ' The type comes from the conversion's type name tokens, not from the converted
                ' expression.
                Return CType(first, TypeConversionToken).Statement.TypeNameTokens.Type()
            End If

            'See if this is a call to a method that has a type of "Object". I that case, we won't
            'return "input", "join", etc.
            If ContentsCount > 1 Then
                If first.IsIdentifierReferenceToken() AndAlso _
                        first.NextLogicalToken.IsLeftParenToken Then

                    Dim lpt As LeftParenToken = CType(first.NextLogicalToken, LeftParenToken)
                    Dim rpt As RightParenToken = lpt.MatchingRightParenToken
                    ' A call like "Foo(x)" is resolved further only when its matching right paren
                    ' is the last token; trailing tokens or an unmatched paren give Object.
                    If Not IsNothing(rpt) AndAlso rpt Is Me.Token(ContentsCount - 1) Then
                        'Pass...we'll default to the ending with object
                    Else
                        GoTo UnmatchedExpression
                    End If
                End If
            End If


            ' Check to see if the first token is an identifier.  If so,
            ' see if we can resolve it to find its type.
            If first.IsIdentifierReferenceToken Then
                Dim identifier As Token = first
                Dim idRef As IdentifierReferenceToken = CType(identifier, IdentifierReferenceToken)
                ' Resolution runs before Definition is read; when it finds nothing, the later
                ' checks still apply.
                idRef.ResolveIdentifier(True)
                Dim iid As IIdentifierDefinition = idRef.Definition
                If Not IsNothing(iid) Then
                    Return iid
                End If
            End If

            'Check for .ToString or ToString
            If LastToken.IsIdentifierReferenceToken Then
                ' Matches both the qualified ".ToString" token and bare "ToString",
                ' case-insensitively, so "x.ToString" is String even when x is unknown.
                Dim value As String = CType(LastToken, IdentifierReferenceToken).Value
                If value.ToUpper = ".TOSTRING" OrElse _
                        value.ToUpper = "TOSTRING" Then
                    Return ExternalType.InstanceFor(GetType(String))
                End If
            End If

            ' Only the first token is inspected, so "1 + 2.5" is typed Integer.
            If first.IsLiteralToken Then
                If first.IsIntegerTypeToken() Then Return ExternalType.InstanceFor(GetType(Integer))
                If first.IsFloatingPointToken Then Return ExternalType.InstanceFor(GetType(Double))
                If first.IsStringToken Then Return ExternalType.InstanceFor(GetType(String))
                If first.IsDateToken Then Return ExternalType.InstanceFor(GetType(Date))
                'Note missing char
            End If

            ' Reached only when the first token was not a TypeConversionToken.
            If first.IsCIntToken Then Return ExternalType.InstanceFor(GetType(Integer))
            If first.IsCDblToken Then Return ExternalType.InstanceFor(GetType(Double))
            If first.IsCDecToken Then Return ExternalType.InstanceFor(GetType(Decimal))
            If first.IsCSngToken Then Return ExternalType.InstanceFor(GetType(Single))
            If first.IsCBoolToken OrElse first.IsBooleanValueToken Then Return ExternalType.InstanceFor(GetType(Boolean))
            If first.IsCStrToken Then Return ExternalType.InstanceFor(GetType(String))
            If first.IsCDateToken Then Return ExternalType.InstanceFor(GetType(Date))
            If first.IsCIntToken Then Return ExternalType.InstanceFor(GetType(Integer))
            If first.IsCByteToken Then Return ExternalType.InstanceFor(GetType(Byte))
            If first.IsCCharToken Then Return ExternalType.InstanceFor(GetType(Char))
            'CCur is replaced with CDec.
            If first.IsCLngToken Then Return ExternalType.InstanceFor(GetType(Long))
            If first.IsCObjToken Then Return ExternalType.InstanceFor(GetType(Object))
            If first.IsCShortToken Then Return ExternalType.InstanceFor(GetType(Short))


' Target for calls with trailing tokens and for any expression not recognized above.
UnmatchedExpression:

            Return ExternalType.InstanceFor(GetType(Object))
        Catch e As Exception
            ModMain.HandleException(e)
            Return ExternalType.InstanceFor(GetType(Object))
        End Try
    End Function

    'returns true if expression comprises one integer constant
    ''' <summary>
    ''' Returns true if expression comprises one integer constant
    ''' </summary>
    Public Function IsIntegerLiteral() As Boolean
        ' Any token count other than one, including zero, gives False.
        If Me.ContentsCount <> 1 Then Return False
        Return Me.Token(0).IsIntegerTypeToken()
    End Function

    'Returns value of expression consisting only of one integer type token
    ''' <summary>
    ''' Returns value of expression consisting only of one integer type token
    ''' </summary>
    Public Function IntegerValue() As Integer
        ' Precondition: IsIntegerLiteral is True; otherwise the cast or the token lookup throws.
        Dim i As IntegerTypeToken = CType(Token(0), IntegerTypeToken)
        Return CInt(i.Value)
    End Function

    'Returns true if a value of fromType can be put into a variable of toType.
    ''' <summary>
    ''' Returns true if a value of fromType can be put into a variable 
    ''' of toType.
    ''' </summary>
    Private Function TypesCompatible(ByVal fromType As IIdentifierDefinition, ByVal toType As IIdentifierDefinition) As Boolean

        ' Both names are compared upper-cased after FormatTypeName; "System.Int32" and "Int32&"
        ' both become "INT32".
        Try
            Dim toTypeName As String = FormatTypeName(toType)
            Dim fromTypeName As String = FormatTypeName(fromType)
            toTypeName = toTypeName.ToUpper()
            fromTypeName = fromTypeName.ToUpper()


            'If names are equal, then return true!
            If toTypeName = fromTypeName Then Return True

            ' An empty name comes from a type that could not be found, and unknown types are
            ' accepted rather than rejected.
            If toTypeName = "" OrElse fromTypeName = "" Then
                Return True
            End If
            'Different names.  Try some type equivalencies
            'Anything goes to object
            If toTypeName = "OBJECT" Then Return True

            'Floating point values can go to integers and floats
            Select Case fromTypeName
                Case "DOUBLE", "FLOAT", "SINGLE"
                    ' Only these pairs are accepted; INT16 to INT32 is not listed and falls
                    ' through to the name and hierarchy tests.
                    If toTypeName = "INT32" OrElse toTypeName = "INT16" OrElse toTypeName = "INT" OrElse toTypeName = "FLOAT" Then
                        Return True
                    End If
                Case "INT32"
                    If toTypeName = "INT16" OrElse toTypeName = "INT" Then
                        Return True
                    End If
            End Select

            'Label shares, take the last element of the label (remove preceeding namespace info)
            Dim l1 As String() = Split(toTypeName, ".")
            Dim l2 As String() = Split(fromTypeName, ".")

            'Test for equal unqualified names (user might have these in same namespace, but
            'could have mismatched names
            If l1(l1.Length - 1) = l2(l2.Length - 1) Then Return True

            'Test for superclass
            If IsSuperclass(fromType, toType) Then Return True

            'Test for interface
            If ImplementsInterface(fromType, toType) Then Return True

            'If we get here, then no compatibility.
            Return False
        Catch e As Exception
            ' Any exception counts as incompatible.
            HandleException(e)
            Return False
        End Try

    End Function


    ' The following block of code is a replacement for awkward normal text references
    'that sometimes evaluate at 'nothing'.  The casting process is different and does not
    'use nice classes.

    ''' <summary>
    ''' Returns true if implementingType implements the interfaceType interface.
    ''' </summary>
    Private Function ImplementsInterface(ByVal implementingType As IIdentifierDefinition, _
        ByVal interfaceType As IIdentifierDefinition) As Boolean

        ' Only external types are checked; any other kind of type gives False.
        Dim t1 As IIdentifierDefinition = Me.ReturnType(implementingType)
        Dim t2 As IIdentifierDefinition = Me.ReturnType(interfaceType)

        'Walk through interfaces  -- if the parent is an interface
        'Figure out the interfaces currently defined for the child.
        'Go through the definedInterfaces list and figure out if this it is an extension of the interface
        If t1.IsExternalObject AndAlso t2.IsExternalObject Then
            'Test for interfaces
            Dim child As ExternalType = CType(t1, ExternalType)
            Dim parent As ExternalType = CType(t2, ExternalType)

            If parent.m_Type.IsInterface Then
                'Check the interfaces of the first object.
                Dim childInterfaces As System.Type() = child.m_Type.GetInterfaces()
                For Each i As System.Type In childInterfaces
                    ' Full names are compared, so an interface with the same short name in another
                    ' namespace does not match.
                    If i.FullName = parent.FullName Then Return True
                Next
            End If
        End If

        'When we get here, return false, there was not an interface.
        Return False

    End Function

    ''' <summary>
    ''' Removes System. and [] at the beginning of identifiers
    ''' </summary>
    Private Function FormatTypeName(ByVal iid As IIdentifierDefinition) As String
        Dim result As String = TypeFullName(iid)
        ' Mid is 1-based, so Mid(result, 8) drops the seven characters "System.";
        ' "System.String[]" becomes "String".
        If result Like "System.*" Then result = Mid(result, 8)
        result = result.Trim.Replace("[", "").Replace("]", "")
        result = result.Replace("&", "") 'remove byref
        Return result
    End Function

    ''' <summary>
    ''' Returns true if parent is a superclass of child
    ''' </summary>
    Private Function IsSuperclass(ByVal child As IIdentifierDefinition, ByVal parent As IIdentifierDefinition) As Boolean
        Dim t1 As IIdentifierDefinition = Me.ReturnType(child)
        Dim t2 As IIdentifierDefinition = Me.ReturnType(parent)

        If t1.IsExternalObject AndAlso t2.IsExternalObject Then
            Dim et1 As ExternalType = CType(t1, ExternalType)
            Dim et2 As ExternalType = CType(t2, ExternalType)

            ' The walk starts at the direct superclass, so a type is not counted as its own
            ' superclass.
            Dim ed As IClassDefinition = et1.Superclass
            While ed IsNot Nothing
                If ed.FullName() = et2.FullName() Then Return True
                ed = ed.Superclass
            End While

            Return False
        End If
    End Function


    Private Function TypeFullName(ByVal iid As IIdentifierDefinition) As String
        Dim finalDefinition As IIdentifierDefinition = ReturnType(iid)
        ' An empty string marks an unknown type, which TypesCompatible accepts.
        If finalDefinition Is Nothing Then
            Return ""
        Else
            Return finalDefinition.FullName
        End If
    End Function

    ''' <summary>
    ''' Returns the type of the type of iid, else the type of iid, else Nothing.
    ''' </summary>
    Private Function ReturnType(ByVal iid As IIdentifierDefinition) As IIdentifierDefinition
        ' Each level catches any exception, including a null reference when iid or iid.Type is
        ' Nothing, and falls back one level.
        Try
            'Try to get whatever the type.Type is
            Return iid.Type.Type
        Catch
            Try
                Return iid.Type
            Catch
                Return Nothing
            End Try
        End Try
    End Function

End Class
