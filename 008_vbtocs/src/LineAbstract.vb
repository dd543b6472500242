''' <summary>
''' Base for a single line of a VB file: it holds the line's tokens and a reference to its VBFile,
''' and reaches the project and its namespaces through that file. Each constructor links the token
''' collection back to this line, so the line and its tokens point at each other. The default
''' indexer filters the tokens by exact runtime type.
''' </summary>
Public MustInherit Class LineAbstract
    Inherits VBConverterObject
    Protected m_tokens As LineTokenCollection
    Private m_file As VBFile
    Protected Sub New()
        MyBase.New()
        ' This runs inside the base constructor and calls the overridden Tokens property, so that
        ' property must already return a collection here; if it returns Nothing, construction
        ' throws.
        Me.Tokens.Line = Me
    End Sub
    Protected Sub New(ByVal vbFile As VBFile)
        MyBase.New()
        Me.File = vbFile
        Me.Tokens.Line = Me
    End Sub
    Protected Sub New(ByVal vbFile As VBFile, ByVal tokens As TokenCollection)
        MyBase.New()
        Me.File = vbFile
        Me.Tokens.Contents = tokens.CopyContents
        Me.Tokens.Line = Me
    End Sub
    Public MustOverride Property Tokens() As LineTokenCollection
    Public ReadOnly Property TokenCount() As Integer
        Get
            Return Me.Tokens.ContentsCount
        End Get
    End Property
    Public Property File() As VBFile
        Get
            ' A missing file is replaced by a new empty VBFile, so File never returns Nothing.
            If IsNothing(m_file) Then
                m_file = New VBFile
            End If
            Return m_file
        End Get
        Set(ByVal Value As VBFile)
            m_file = Value
        End Set
    End Property
    Public ReadOnly Property Project() As VBProjectFile
        Get
            Return Me.File.Project
        End Get
    End Property
    Public ReadOnly Property Namespaces() As NamespaceIndexedCollection
        Get
            Return Me.Project.Namespaces
        End Get
    End Property
    Default Public Overridable ReadOnly Property AllTokensOfType(ByVal type As Type) As TokenCollection
        Get
            Dim tc As New TokenCollection
            For Each t As Token In Me.Tokens.Contents
                ' The comparison is by exact type, so tokens whose class derives from the given
                ' type are not included.
                If t.GetType Is type Then tc.Add(t)
            Next t
            Return tc
        End Get
    End Property
End Class
