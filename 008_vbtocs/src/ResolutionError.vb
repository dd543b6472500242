' Records one failure to resolve a term, including the term text, the preceding term and its
' resolution, the source line and the file. Each Set...Error method first sets ErrorType, then
' copies what it can from the term and its logical line. The two later methods return early on a
' Nothing term and leave the other fields unset. Equals compares all nine fields, so two errors
' are equal only when every recorded detail agrees.
Option Strict On
Option Explicit On


Public NotInheritable Class ResolutionError
    Inherits VBConverterObject

    Private m_ErrorType As ResolutionErrorType
    Private m_Term As String
    Private m_PrevTerm As String
    Private m_PrevTermDef As String
    Private m_PrevTermResolutionType As ResolutionType
    Private m_LineText As String
    Private m_LineNumber As Integer
    Private m_Identifier As String
    ''' <summary>
    ''' None of the Set...Error methods fill this field; callers set it through FileInfo.
    ''' </summary>
    Private m_FileInfo As VBFileInfo

    ''' <summary>
    ''' Records only the term text and its line number and text; the previous-term fields stay
    ''' unset.
    ''' </summary>
    Public Sub SetFirstTermError(ByVal term As Term)
        ErrorType = ResolutionErrorType.FirstTerm
        Me.Term = term.Text
        LineNumber = term.LogicalLine().LineNumber
        LineText = term.LogicalLine().Text
    End Sub

    Public Sub SetTermFromDefinitionError(ByVal term As Term)
        ErrorType = ResolutionErrorType.TermFromDefinition
        ' The error type is set before the Nothing check, so a call with Nothing still yields an
        ' error of this type, just without term details.
        If term Is Nothing Then Exit Sub
        Me.Term = term.Text
        If term.PreviousTerm() IsNot Nothing Then
            PrevTerm = term.PreviousTerm().Text
            PrevTermResolutionType = term.PreviousTerm().ResolutionType
            ' The previous term's definition full name is stored only when that term resolved to a
            ' definition; otherwise PrevTermDef keeps its old value.
            If term.PreviousTerm().Definition IsNot Nothing Then
                PrevTermDef = term.PreviousTerm.Definition.FullName()
            End If
        End If
        If term.LogicalLine() IsNot Nothing Then
            LineNumber = term.LogicalLine().LineNumber
            LineText = term.LogicalLine().Text
        End If
    End Sub

    Public Sub SetTermFromNamespaceError(ByVal term As Term, ByVal identifier As String)
        ErrorType = ResolutionErrorType.TermFromNamespace
        ' Identifier is stored before the Nothing check, so it is kept even when term is Nothing.
        ' This method never fills PrevTermDef.
        Me.Identifier = identifier
        If term Is Nothing Then Exit Sub
        Me.Term = term.Text
        If term.PreviousTerm() IsNot Nothing Then
            PrevTerm = term.PreviousTerm().Text
            PrevTermResolutionType = term.PreviousTerm().ResolutionType
        End If
        If term.LogicalLine() IsNot Nothing Then
            LineNumber = term.LogicalLine().LineNumber
            LineText = term.LogicalLine().Text
        End If
    End Sub

    Public Property FileInfo() As VBFileInfo
        Get
            Return m_FileInfo
        End Get
        Set(ByVal Value As VBFileInfo)
            m_FileInfo = Value
        End Set
    End Property

    Public Property PrevTermResolutionType() As ResolutionType
        Get
            Return m_PrevTermResolutionType
        End Get
        Set(ByVal Value As ResolutionType)
            m_PrevTermResolutionType = Value
        End Set
    End Property

    Public Property ErrorType() As ResolutionErrorType
        Get
            Return m_ErrorType
        End Get
        Set(ByVal Value As ResolutionErrorType)
            m_ErrorType = Value
        End Set
    End Property

    Public Property Term() As String
        Get
            Return m_Term
        End Get
        Set(ByVal Value As String)
            m_Term = Value
        End Set
    End Property

    Public Property PrevTerm() As String
        Get
            Return m_PrevTerm
        End Get
        Set(ByVal Value As String)
            m_PrevTerm = Value
        End Set
    End Property

    Public Property PrevTermDef() As String
        Get
            Return m_PrevTermDef
        End Get
        Set(ByVal Value As String)
            m_PrevTermDef = Value
        End Set
    End Property

    Public Property LineText() As String
        Get
            Return m_LineText
        End Get
        Set(ByVal Value As String)
            m_LineText = Value
        End Set
    End Property

    Public Property LineNumber() As Integer
        Get
            Return m_LineNumber
        End Get
        Set(ByVal Value As Integer)
            m_LineNumber = Value
        End Set
    End Property

    Public Property Identifier() As String
        Get
            Return m_Identifier
        End Get
        Set(ByVal Value As String)
            m_Identifier = Value
        End Set
    End Property

    ''' <summary>
    ''' This overload takes a ResolutionError and does not override Object.Equals. It applies only
    ''' when the argument's static type is ResolutionError.
    ''' </summary>
    Public Function Equals(ByVal r As ResolutionError) As Boolean
        If Me.Term <> r.Term Then Return False
        If PrevTermDef <> r.PrevTermDef Then Return False
        If PrevTerm <> r.PrevTerm Then Return False
        If Identifier <> r.Identifier Then Return False
        If PrevTermResolutionType <> r.PrevTermResolutionType Then Return False
        If LineText <> r.LineText Then Return False
        If LineNumber <> r.LineNumber Then Return False
        ' FileInfo is compared by reference, so equal errors must point to the same VBFileInfo
        ' instance.
        If FileInfo IsNot r.FileInfo Then Return False
        If ErrorType <> r.ErrorType Then Return False

        Return True

    End Function
End Class
