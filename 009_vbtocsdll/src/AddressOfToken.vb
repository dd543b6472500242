''' <summary>
''' Turns an AddressOf keyword into the opening of a delegate construction, "new DelegateType(".
''' Where it can, it sets OutputRightParenAfterToken on the identifier that follows, so that token
''' writes the closing parenthesis. ToTargetLanguage tries three sources for the delegate type, in
''' order: a New Thread( constructor, the matching parameter of the routine being called, and the
''' declared type of a variable being initialised. If none of these applies, it uses
''' System.EventHandler.
''' </summary>
Public NotInheritable Class AddressOfToken
    Inherits KeywordToken

    Public Overrides Function IsAddressOfToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "AddressOf"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim argnum As Integer
        Dim handling As String


        ' Special case for Thread and Threading.Thread
        Dim pt As Token = PrevLogicalToken
        ' The first case walks back over "(" and a type name to a New token, matching the pattern
        ' New Thread(AddressOf Work). "Work" then follows "new System.Threading.ThreadStart(" and
        ' writes its own ")".
        If Not pt Is Nothing AndAlso pt.IsLeftParenToken Then
            pt = pt.PrevLogicalToken
            If Not pt Is Nothing Then
                Dim t As Token = pt
                pt = pt.PrevLogicalToken
                If Not pt Is Nothing AndAlso pt.IsNewToken Then
                    Dim nt As String
                    ' we map only threading thread
                    Select Case t.Value.ToUpper
                        Case "THREAD"
                            nt = "System.Threading.ThreadStart"
                        Case "THREADING.THREAD"
                            nt = "System.Threading.ThreadStart"
                        Case "SYSTEM.THREADING.THREAD"
                            nt = "System.Threading.ThreadStart"
                        ' Any other type constructed with New returns an empty string, so the
                        ' AddressOf keyword disappears from the output.
                        Case Else
                            Return ""
                    End Select
                    Dim nt2 As Token = Me.NextLogicalToken
                    If Not nt2 Is Nothing AndAlso nt2.IsIdentifierReferenceToken Then
                        CType(nt2, IdentifierReferenceToken).OutputRightParenAfterToken = True
                    End If
                    Return "new " & nt & "("
                End If
            End If
        End If

        Dim itr As IdentifierReferenceToken = Nothing
        ' IsArgumentInCallingRoutine supplies a 1-based argument position and the called routine's
        ' reference, so argnum - 1 indexes the callee's declared arguments. AddressOf passed as
        ' the second argument takes the second parameter's type, and the count check keeps the
        ' index in range.
        If Me.IsArgumentInCallingRoutine(argnum, itr) Then
            Dim id As IIdentifierDefinition = itr.Definition
            If Not id Is Nothing AndAlso id.Arguments.ContentsCount >= argnum Then
                Dim arg As ArgumentDefinition = CType(id.Arguments.Contents.Item(argnum - 1), ArgumentDefinition)
                Dim nt As Token = Me.NextLogicalToken
                If Not nt Is Nothing AndAlso nt.IsIdentifierReferenceToken Then
                    CType(nt, IdentifierReferenceToken).OutputRightParenAfterToken = True
                End If

                Dim s As String
                Dim ss As String
                Try
                    ' The parameter type is preferred qualified by the type that declares it, with
                    ' "+" nested-type separators turned into dots. Any failure, as for a type
                    ' declared outside any type, falls back to the unqualified type name.
                    ss = CType(CType(arg.Type, TypeNameToken).Definition, Token).LogicalLine.ContainingTypeLine.FullyQualifiedName & "." & _
                                   CType(arg.Type, IVBConverterObject).ToTargetLanguage
                    ss = Replace(ss, "+", ".")
                    s = "new " & ss & "("
                Catch
                    GoTo GET_OUT
                End Try

                ' Reached only when the qualified name was built without an exception.
                Return s
GET_OUT:

                ' Unqualified fallback: the parameter's own converted type name, with nested-type
                ' "+" separators turned into dots.
                ss = CType(arg.Type, IVBConverterObject).ToTargetLanguage
                ss = Replace(ss, "+", ".")
                Return "new " & ss & "("
            End If
        End If
        ' Check whether the address of is handled.
        If Me.LogicalLine.IsVariableDeclarationLine Then
            ' In a declaration such as "Dim h As MyDelegate = AddressOf M", the definition whose
            ' initial value contains this very token (matched by reference) supplies "new
            ' MyDelegate(".
            For Each vd As VariableDefinition In CType(Me.LogicalLine, VariableDeclarationLine).Definitions.Contents
                For Each t As Token In vd.Value.Contents
                    If t Is CType(Me, Token) Then
                        handling = "new " & CType(vd.Type, IVBConverterObject).ToTargetLanguage & "("
                        GoTo AFTER_LOOPS
                    End If
                Next
            Next
        End If
        ' Default delegate type when neither a calling-routine parameter nor a declaration
        ' supplies one.
        Return "new System.EventHandler("
AFTER_LOOPS:

        Return handling
    End Function
End Class
