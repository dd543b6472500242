' Rewrites VB's AddressOf as the opening of a C# delegate construction such as "new T(". It tries,
' in order, a New Thread call, an argument to a routine whose parameter type is known, and a
' variable initializer with a declared type. Failing all of these, it uses System.EventHandler.
' Where it sets OutputRightParenAfterToken on the following identifier, that token emits the
' closing ")".
Option Explicit On
Option Strict On
Imports Microsoft.VisualBasic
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
        ' Looks back for New <type>( AddressOf: the token before is "(", the one before that is
        ' the type, and before that New. Thread names compare case-insensitively, and a New of any
        ' other type returns "", so AddressOf emits nothing there.
        Dim dt As Token = PrevLogicalToken
        If Not dt Is Nothing AndAlso dt.IsLeftParenToken() Then
            dt = dt.PrevLogicalToken
            If Not dt Is Nothing Then
                Dim typeToken As Token = dt
                dt = dt.PrevLogicalToken
                If Not dt Is Nothing AndAlso dt.IsNewToken Then
                    Dim e As String, s As Token
                    Select Case typeToken.Value.ToUpper
                        Case "THREAD"
                            e = "System.Threading.ThreadStart"
                        Case "THREADING.THREAD"
                            e = "System.Threading.ThreadStart"
                        Case "SYSTEM.THREADING.THREAD"
                            e = "System.Threading.ThreadStart"
                        Case Else
                            Return ""
                    End Select
                    s = NextLogicalToken
                    If Not s Is Nothing AndAlso s.IsIdentifierReferenceToken Then
                        CType(s, IdentifierReferenceToken).OutputRightParenAfterToken = True
                    End If
                    Return "new " & e & "("
                End If
            End If
        End If
        Dim tt As IdentifierReferenceToken = Nothing, n As Integer
        ' IsArgumentInCallingRoutine fills n with this argument's 1-based position and tt with the
        ' called routine's identifier. The nth parameter type is used only when the definition has
        ' at least n parameters.
        If IsArgumentInCallingRoutine(n, tt) Then
            Dim id As IIdentifierDefinition = tt.Definition
            If Not id Is Nothing AndAlso id.Arguments.ContentsCount >= n Then
                Dim t As ArgumentDefinition = CType(id.Arguments.Contents(n - 1), ArgumentDefinition)
                Dim s As Token = NextLogicalToken
                If Not s Is Nothing AndAlso s.IsIdentifierReferenceToken Then CType(s, IdentifierReferenceToken).OutputRightParenAfterToken = True
                Dim r As String
                Try
                    ' Qualifies the type with the full name of the type that declares it. "+"
                    ' separates nested types in reflection names and becomes "." for C#.
                    r = CType(CType(t.Type, TypeNameToken).Definition, Token).LogicalLine.ContainingTypeLine.FullyQualifiedName & "." & t.Type.ToTargetLanguage
                    r = Replace(r, "+", ".")
                    Return "new " & r & "("
                Catch
                    r = t.Type.ToTargetLanguage
                    r = Replace(r, "+", ".")
                    Return "new " & r & "("
                End Try
            End If
        End If
        ' In Dim d As D1 = AddressOf F, the variable whose initializer contains this very token
        ' supplies its type, giving "new D1(".
        If LogicalLine.IsVariableDeclarationLine Then
            For Each vd As VariableDefinition In CType(LogicalLine, VariableDeclarationLine).Definitions.Contents
                For Each t As Token In vd.Value.Contents
                    If t Is Me Then Return "new " & vd.Type.ToTargetLanguage & "("
                Next
            Next
        End If
        Return "new System.EventHandler("
    End Function
End Class
