''' <summary>
''' Holds one type parameter of a generic declaration: its name token and, when an As clause
''' follows, the constraint tokens. The constructor reads the logical line's tokens from startIndex
''' to endIndex, skipping a leading Of. It returns early, leaving fields Nothing, when tokens run
''' out.
''' </summary>
Public Class GenericTypeDefinition
    Inherits VBConverterObject

    Private _genericTypeName As GenericTypeNameToken
    ''' <summary>
    ''' Nothing when the parameter has no As clause. GenericTypeDefinitionCollection then writes no
    ''' where clause for it.
    ''' </summary>
    Private _interfaceDefinition As TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New()
        Dim t As Token, tn As Token
        t = CType(line.Tokens(startIndex), Token)
        If t.IsOfToken() Then
            tn = t.NextLogicalToken
        Else
            tn = t
        End If
        ' A lone Of with nothing after it leaves both fields Nothing.
        If tn Is Nothing Then
            Return
        End If

        _genericTypeName = New GenericTypeNameToken(tn)

        ' No token after the name means an unconstrained parameter.
        tn = tn.NextLogicalToken()
        If tn Is Nothing Then
            Return
        End If

        If tn.IsAsToken Then
            tn = tn.NextLogicalToken()
            If tn Is Nothing Then
                Return
            End If

            ' Constraint tokens run from startIndex + 2 (startIndex + 3 after "Of") to endIndex.
            ' Example: for "T As IComparable", they start at IComparable.
            Dim constraintStart As Integer = startIndex + 2
            If t.IsOfToken() Then
                constraintStart += 1
            End If
            _interfaceDefinition = New TokenCollection(CType(line.Tokens, TokenCollection), constraintStart, endIndex)
        End If
    End Sub

    Public Property GenericTypeName() As GenericTypeNameToken
        Get
            Return _genericTypeName
        End Get
        Set(ByVal value As GenericTypeNameToken)
            _genericTypeName = value
        End Set
    End Property

    Public Property InterfaceDefinition() As TokenCollection
        Get
            Return _interfaceDefinition
        End Get
        Set(ByVal value As TokenCollection)
            _interfaceDefinition = value
        End Set
    End Property
End Class
