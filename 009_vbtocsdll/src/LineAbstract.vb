Public MustInherit Class LineAbstract
    Inherits VBConverterObject

#Region "    Member Variables       "

    Protected m_tokens As LineTokenCollection
    Private m_file As VBFile
#End Region
#Region "    Constructors           "

    ''' <summary>
    ''' Tokens is overridable and read from the base constructor, so a subclass getter must already
    ''' work before the subclass constructor body runs.
    ''' </summary>
    Protected Sub New()
        Tokens.Line = Me
    End Sub

    Protected Sub New(ByVal vbFile As VBFile)
        File = vbFile
        Tokens.Line = Me
    End Sub

    Protected Sub New(ByVal vbFile As VBFile, ByVal tokens As TokenCollection)
        File = vbFile
        Me.Tokens.Contents = tokens.CopyContents
        ' The back-reference is set after Contents is replaced, so it lands on the collection the
        ' line actually keeps.
        Me.Tokens.Line = Me
    End Sub

#End Region
#Region "    Core                   "

    Public MustOverride Property Tokens() As LineTokenCollection

    ''' <summary> Total number of tokens of all types in this line</summary>
    ''' <value>Total number of tokens of all types in this line</value>
    ''' <returns>An int</returns>
    Public ReadOnly Property TokenCount() As Integer
        Get
            Return Tokens.ContentsCount
        End Get
    End Property

    ''' <summary>The file corresponding to this line</summary>
    ''' <value>A <see cref="VBFile"/></value>
    ''' <returns>A <see cref="VBFile"/></returns>
    Public Property File() As VBFile
        Get
            ' A missing file is replaced by an empty VBFile on first read and kept, so File never
            ' returns Nothing.
            If IsNothing(m_file) Then
                m_file = New VBFile()
            End If
            Return m_file
        End Get
        Set(ByVal value As VBFile)
            m_file = value
        End Set
    End Property

    ''' <summary>The project corresponding to this line</summary>
    ''' <value>A <see cref="VBProjectFile"/></value>
    ''' <returns>A <see cref="VBProjectFile"/></returns>
    Public ReadOnly Property Project() As VBProjectFile
        Get
            Return File.Project
        End Get
    End Property

    ''' <summary>The namespaces corresponding to the project corresponding to this line</summary>
    ''' <value>A <see cref="NamespaceIndexedCollection"/></value>
    ''' <returns>A <see cref="NamespaceIndexedCollection"/></returns>
    Public ReadOnly Property Namespaces() As NamespaceIndexedCollection
        Get
            Return Project.Namespaces
        End Get
    End Property

    ''' <summary>List all tokens of this type anywhere in this line</summary>
    ''' <value>A collection of <see cref="Token"/>s</value>
    ''' <returns>A <see cref="TokenCollection"/></returns>
    Default Public Overridable ReadOnly Property AllTokensOfType(ByVal type As Type) As TokenCollection
        Get
            Dim atcReturnValue As New TokenCollection
            Dim t As Token
            Dim i As IEnumerator
            i = Tokens.Contents.GetEnumerator
            Do While i.MoveNext
                t = CType(i.Current(), Token)
                ' Only exact type matches are collected; tokens of subclasses of the given type
                ' are left out.
                If t.GetType Is type Then
                    atcReturnValue.Add(t)
                End If
            Loop
            Return atcReturnValue
        End Get
    End Property

#End Region
End Class
