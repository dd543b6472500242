''' <summary>
''' Reference token that names a type; each constructor adds the new token to
''' Project.TypeNameTokens. Rendering starts from the base output, strips a leading
''' TargetSpecialChar, and for J# keeps System.Threading.Thread fully qualified and writes enum
''' types as int. Term resolution and default-property checks are passed to the token's definition
''' or type.
''' </summary>
Public Class TypeNameToken
    Inherits IdentifierReferenceToken

#Region "New"
    Sub New()
        MyBase.New()
        Project.TypeNameTokens.Add(Me)
    End Sub
    Sub New(ByVal t As Token)
        MyBase.New(t)
        Project.TypeNameTokens.Add(Me)
    End Sub
    Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
        Project.TypeNameTokens.Add(Me)
    End Sub
#End Region

    Public Overrides Function IsTypeNameToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsTypeReference() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal Qualifier As String = "") As String

        Dim s As String = MyBase.ToTargetLanguage()
        ' Only the first character is dropped, and the remainder is returned without applying the
        ' J# rules below.
        If Left(s, 1) = TargetSpecialChar Then
            Return Right(s, s.Length - 1)
        End If
        If TargetLanguage = TargetLanguageType.JSharp Then
            'Special code to be used for Java.Threading.Thread.Sleep
            If Not (Definition Is Nothing) Then
                If Definition.FullName = "System.Threading.Thread" Then
                    Return Definition.FullName
                End If
            End If
            Try
                If Not (Definition Is Nothing) Then
                    Dim e As EnumNameToken = CType(Definition, EnumNameToken)
                    If Not e Is Nothing Then
                        Return "int"
                    End If
                End If
            Catch ex As Exception
                'Swallow exception if 'Definition' is not a Enum Token
            End Try
        End If
        Return s
    End Function

    Default Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get

            If IsNothing(Definition) Then Return False
            If Not (Definition Is Nothing) AndAlso Definition.IsSubNameToken Then
                Dim s As SubNameToken = CType(Definition, SubNameToken)
                ' When the definition is a constructor's name, the term is resolved against the
                ' name of the type containing that constructor instead.
                If s.LogicalLine.IsConstructorLine() Then
                    Dim t As TypeLine = s.LogicalLine.ContainingTypeLine
                    Return t.Name.ResolveTerm(term, identifier)
                End If

            End If
            ' identifier is passed on but includeProtected is not, so the definition uses its own
            ' default for it.
            Return Definition.ResolveTerm(term, identifier)

        End Get
    End Property

    Public Overrides Function IsTypeWithDefaultProperty() As Boolean

        Dim t As IIdentifierDefinition = Me.Type
        If IsNothing(t) Then Return False
        ' A type that resolves to this token itself answers False rather than asking itself again,
        ' which would recurse without end.
        If Not (t Is Me) Then
            Return t.IsTypeWithDefaultProperty()
        End If
        Return False

    End Function

End Class
