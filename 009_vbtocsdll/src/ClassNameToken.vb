' Name token of a class declaration, whose term resolution also searches the other parts of the
' class and its base types.
Option Strict On
Public NotInheritable Class ClassNameToken
    Inherits TypeToken

    Public Overrides Function IsClassNameToken() As Boolean
        Return True
    End Function

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Looks for a term in order: the base token's own resolution without protected members, then
    ''' the identifiers of every other part sharing this class name, then each ancestor along the
    ''' superclass chain with includeProtected passed on, then each interface implemented by this
    ''' part. The first success returns True; when the token is not on a class line only the first
    ''' two steps run.
    ''' </summary>
    Default Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            If MyBase.ResolveTerm(term, identifier, False) Then Return True

            Dim c As ClassNameToken, l As ClassLine

            For Each c In Project.ClassNameTokensMatching(Me).Contents
                If Not (c Is Me) Then
                    l = CType(c.LogicalLine, ClassLine)
                    If l.Identifiers.ResolveTerm(term, "") Then
                        Return True
                    End If
                End If
            Next

            If Me.LogicalLine.IsClassLine Then
                Dim owner As ClassLine = CType(Me.LogicalLine, ClassLine)
                Dim ic As IClassDefinition = owner.Superclass
                While ic IsNot Nothing
                    If CType(ic, IIdentifierDefinition)(term, identifier, includeProtected) Then
                        Return True
                    End If
                    ic = ic.Superclass
                End While

                If owner.Interfaces IsNot Nothing Then
                    Dim irt As InterfaceReferenceToken
                    For Each irt In owner.Interfaces.Contents
                        If irt.ResolveTerm(term, identifier, includeProtected) Then
                            Return True
                        End If
                    Next
                End If

            End If

            Return False
        End Get
    End Property

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

End Class
